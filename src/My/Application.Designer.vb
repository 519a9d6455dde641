Option Strict On
Option Explicit On


Namespace My
    
    'NOTE: The compiler supplies the rest of MyApplication and Sub Main (MyType WindowsForms).
    Partial Friend Class MyApplication
        
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = false
            Me.EnableVisualStyles = true
            Me.SaveMySettingsOnExit = true
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub
        
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
        Protected Overrides Sub OnCreateMainForm()
            'Form1 is the default instance, which DeltaModule reaches as Form1.
            Me.MainForm = Global.Delta_Player.Form1
        End Sub
    End Class
End Namespace
