Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs every test on one thread, which keeps the player's windows as its own UI thread does: under
''' Mono, windows and their messages belong to the thread that made them, and My.Forms keeps one
''' default Form1 for each thread.
''' </summary>
Module UI

    Private ReadOnly work As New Concurrent.BlockingCollection(Of Action)
    Private ReadOnly uiThread As Thread = StartThread()

    Private Function StartThread() As Thread
        Dim worker As New Thread(Sub()
                                     For Each item As Action In work.GetConsumingEnumerable()
                                         item()
                                     Next
                                 End Sub)
        worker.IsBackground = True
        worker.SetApartmentState(ApartmentState.STA)
        worker.Start()
        Return worker
    End Function

    ''' <summary>
    ''' Runs the test on the UI thread, answering its dialogs, then stops the player and closes every
    ''' window. A message box or a file dialog that the test did not expect fails it.
    ''' </summary>
    Public Sub Run(test As Action)
        Dim failure As Runtime.ExceptionServices.ExceptionDispatchInfo = Nothing
        Dim done As New ManualResetEventSlim()
        work.Add(Sub()
                     unexpected.Clear()
                     Dim answering As New Windows.Forms.Timer()
                     AddHandler answering.Tick, AddressOf AnswerDialogs
                     answering.Interval = 50
                     answering.Start()
                     Try
                         test()
                         Assert.Empty(unexpected)
                     Catch ex As Exception
                         failure = Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex)
                     Finally
                         answering.Dispose()
                         Dim forms As Delta_Player.My.MyProject.MyForms = Delta_Player.My.MyProject.Forms
                         If forms.m_Form1 IsNot Nothing Then
                             Dim device As NAudio.Wave.IWavePlayer = Field(Of NAudio.Wave.IWavePlayer)(forms.m_Form1, "waveOutDevice")
                             If device IsNot Nothing Then device.Stop()
                         End If
                         For Each window As Form In Application.OpenForms.Cast(Of Form).ToList()
                             window.Close()
                         Next
                         ' Disposes the default Form1, so the next test gets a new one.
                         forms.Form1 = Nothing
                         done.Set()
                     End Try
                 End Sub)
        done.Wait()
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>
    ''' The program's own Form1 (its default instance, which DeltaModule uses), shown with the files
    ''' opened as Menu → Open opens them.
    ''' </summary>
    Public Function Player(ParamArray files() As String) As Form1
        Dim window As Form1 = Delta_Player.My.MyProject.Forms.Form1
        window.Show()
        If files.Length > 0 Then OpenFiles(files)
        Return window
    End Function

    ''' <summary>
    ''' A path with that name in a new folder of its own, where no file is yet.
    ''' </summary>
    Public Function Scratch(name As String) As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "DeltaPlayer.Tests", Guid.NewGuid().ToString())
        IO.Directory.CreateDirectory(folder)
        Return IO.Path.Combine(folder, name)
    End Function

    ''' <summary>
    ''' A copy of a file of tests/Data in a new folder of its own, under the name given.
    ''' </summary>
    Public Function Copy(dataFile As String, Optional name As String = Nothing) As String
        Dim path As String = Scratch(If(name, dataFile))
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", dataFile), path)
        Return path
    End Function

    ''' <summary>
    ''' Pumps the UI thread's messages until the condition holds.
    ''' </summary>
    Public Sub WaitUntil(condition As Func(Of Boolean), Optional seconds As Double = 6)
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Do Until condition()
            Assert.True(clock.Elapsed.TotalSeconds < seconds, "Timed out")
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    Public Sub Pump(seconds As Double)
        Dim clock As Stopwatch = Stopwatch.StartNew()
        WaitUntil(Function() clock.Elapsed.TotalSeconds >= seconds, seconds + 1)
    End Sub

    Private ReadOnly unexpected As New List(Of String)
    Private messages As List(Of String)
    Private reply As DialogResult
    Private dialogPath As String
    Private dialogFilter As Integer

    ''' <summary>
    ''' Does the action, answering each message box it shows with the reply, and returns their texts.
    ''' </summary>
    Public Function Answer(reply As DialogResult, action As Action) As List(Of String)
        messages = New List(Of String)
        UI.reply = reply
        Try
            action()
            Return messages
        Finally
            messages = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Does the action, answering the file dialog it shows with the path and the filter (1-based).
    ''' </summary>
    Public Sub AnswerFileDialog(path As String, filterIndex As Integer, action As Action)
        dialogPath = path
        dialogFilter = filterIndex
        Try
            action()
        Finally
            dialogPath = Nothing
        End Try
    End Sub

    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        For Each dialog As Form In Application.OpenForms.Cast(Of Form).ToList()
            If dialog.GetType().Name = "MessageBoxForm" Then
                Dim text As String = Field(Of String)(dialog, "msgbox_text")
                If messages Is Nothing Then unexpected.Add(text) Else messages.Add(text)
                dialog.DialogResult = If(messages Is Nothing, DialogResult.Cancel, reply)
            ElseIf dialog.GetType().Name = "DialogForm" Then
                Dim controls As List(Of Control) = AllControls(dialog)
                If dialogPath Is Nothing Then
                    unexpected.Add(dialog.Text)
                    CType(controls.First(Function(c) c.Text = "Cancel"), Button).PerformClick()
                    Continue For
                End If
                For Each box As ComboBox In controls.Where(Function(c) c.GetType() Is GetType(ComboBox))
                    If box.DropDownStyle = ComboBoxStyle.DropDown Then box.Text = dialogPath Else box.SelectedIndex = dialogFilter - 1
                Next
                CType(controls.First(Function(c) c.Text = "Save" Or c.Text = "Open"), Button).PerformClick()
            End If
        Next
    End Sub

    Private Function AllControls(parent As Control) As List(Of Control)
        Dim found As New List(Of Control)
        For Each child As Control In parent.Controls
            found.Add(child)
            found.AddRange(AllControls(child))
        Next
        Return found
    End Function

    ''' <summary>
    ''' A private field, such as Form1's mainOutputStream.
    ''' </summary>
    Public Function Field(Of T)(owner As Object, name As String) As T
        Dim type As Type = owner.GetType()
        Do Until type.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance) IsNot Nothing
            type = type.BaseType
        Loop
        Return CType(type.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner), T)
    End Function

    ''' <summary>
    ''' Calls a control's protected On… method, as a mouse, a key or a drop does.
    ''' </summary>
    Public Sub Raise(target As Control, method As String, e As EventArgs)
        GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {e})
    End Sub

    ''' <summary>
    ''' Presses keys through X, as a user does, such as "shift+Up".
    ''' </summary>
    Public Sub PressKeys(keys As String)
        Process.Start("xdotool", "key " & keys).WaitForExit()
    End Sub

End Module
