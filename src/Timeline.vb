' Draws a bar whose filled width shows a position from 0 to 1, which the user sets by clicking or
' left-dragging. Mouse handlers turn the pointer's x into a fraction of the width and assign it to
' Time. The Time setter clamps the value, raises TimeChanged only on a real change, then repaints.
Imports System.ComponentModel

''' <summary>
''' Summary description for Timeline.
''' </summary>
Public Class Timeline

	Private m_time As Single = 1.0F
	Public Event TimeChanged As EventHandler

	Public Sub New()
		MyBase.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
		MyBase.SetStyle(ControlStyles.AllPaintingInWmPaint, True)

		' This call is required by the Windows.Forms Form Designer.
		InitializeComponent()
	End Sub

	Protected Overloads Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
		pe.Graphics.DrawRectangle(Pens.Black, 0, 0, Me.Width - 1, Me.Height - 1)
		Using fill As New SolidBrush(Me.Color), strip As New SolidBrush(System.Drawing.Color.FromArgb(40, System.Drawing.Color.White))
			' The fill width scales the inner area by Time and truncates, so with Width 202 and
			' Time 0.5 it is 100 pixels.
			pe.Graphics.FillRectangle(fill, 1, 1, CInt(Math.Truncate((Me.Width - 2) * Me.Time)), Me.Height - 2)
			' A translucent five-pixel band along the bottom of the filled part.
			pe.Graphics.FillRectangle(strip, 1, Me.Height - 6, CInt(Math.Truncate((Me.Width - 2) * Me.Time)), 5)
		End Using
		MyBase.OnPaint(pe)
	End Sub

	Protected Overloads Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
		If e.Button = MouseButtons.Left Then
			SetTimeFromMouse(e.X)
		End If

		MyBase.OnMouseMove(e)
	End Sub

	Protected Overloads Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
		SetTimeFromMouse(e.X)

		MyBase.OnMouseDown(e)
	End Sub

	Private Sub SetTimeFromMouse(ByVal x As Integer)
		If x <= 0 Then
			Me.Time = 0
		Else
			' Dragging past the right edge gives a fraction above 1, which the setter clamps; with
			' Width 200, x 250 gives 1.25, stored as 1.
			Me.Time = CSng(x / Me.Width)
		End If
	End Sub

	<DefaultValue(1.0F)> _
	Public Property Time() As Single
		Get
			Return m_time
		End Get
		Set(ByVal Value As Single)
			If Value < 0 Then
				Value = 0
			End If
			If Value > 1 Then
				Value = 1
			End If
			If m_time <> Value Then
				m_time = Value

				RaiseEvent TimeChanged(Me, EventArgs.Empty)
				Invalidate()
			End If
		End Set
	End Property

	Private _color As Color = System.Drawing.Color.DeepSkyBlue
	Public Property Color() As Color
		Get
			Return Me._color
		End Get
		Set(ByVal Value As Color)
			Me._color = Value
			Invalidate()
		End Set
	End Property
End Class
