' Draws a bar showing a level from 0 to 1 with its percentage centred on it, and lets the user set
' the level by clicking or left-dragging. The pointer's x becomes a fraction of the width. The
' Volume setter clamps that fraction to between 0 and 1, raises VolumeChanged only when the stored
' value changes, and then repaints.
Imports System.ComponentModel

''' <summary>
''' Summary description for VolumeControl.
''' </summary>
Public Class VolumeControl

	Private m_volume As Single = 1.0F
	Public Event VolumeChanged As EventHandler


	Public Sub New()
		MyBase.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
		MyBase.SetStyle(ControlStyles.AllPaintingInWmPaint, True)

		' This call is required by the Windows.Forms Form Designer.
		InitializeComponent()
	End Sub

	Protected Overloads Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
		Using stringFormat As New StringFormat(), fill As New SolidBrush(Me.Color)
			stringFormat.LineAlignment = StringAlignment.Center
			stringFormat.Alignment = StringAlignment.Center

			pe.Graphics.DrawRectangle(Pens.Black, 0, 0, Me.Width - 1, Me.Height - 1)

			pe.Graphics.FillRectangle(fill, 1, 1, CInt(Math.Truncate((Me.Width - 2) * Me.Volume)), Me.Height - 2)
			' CInt rounds rather than truncates, so a volume of 0.996 shows as 100%.
			pe.Graphics.DrawString(CStr(CInt(Me.Volume * 100.0F)) & "%", Me.Font, Brushes.Black, Me.ClientRectangle, stringFormat)
		End Using
		MyBase.OnPaint(pe)
	End Sub


	Protected Overloads Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
		If e.Button = MouseButtons.Left Then
			'update the volume
			SetVolumeFromMouse(e.X)
		End If

		MyBase.OnMouseMove(e)
	End Sub

	Protected Overloads Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
		'update the volume
		SetVolumeFromMouse(e.X)

		MyBase.OnMouseDown(e)
	End Sub

	Private Sub SetVolumeFromMouse(ByVal x As Integer)
		If x <= 0 Then
			Me.Volume = 0
		Else
			' An x beyond the right edge gives a fraction over 1, which the setter clamps to 1.
			Me.Volume = CSng(x / Me.Width)
		End If
	End Sub

	<DefaultValue(1.0F)> _
	Public Property Volume() As Single
		Get
			Return m_volume
		End Get
		Set(ByVal Value As Single)
			If Value < 0 Then
				Value = 0
			End If
			If Value > 1 Then
				Value = 1
			End If
			' Assigning the value already stored raises no event and causes no repaint.
			If m_volume <> Value Then
				m_volume = Value

				RaiseEvent VolumeChanged(Me, EventArgs.Empty)
				Invalidate()
			End If
		End Set
	End Property

	Private _color As Color = System.Drawing.Color.Red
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
