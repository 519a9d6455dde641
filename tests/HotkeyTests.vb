''' <summary>
''' The global hotkeys, pressed through X as a user presses them, and Set Hotkeys (Form3).
''' </summary>
Public Class HotkeyTests

    <Fact>
    Public Sub HotkeysWorkUntilDeactivated()
        Run(Sub()
                Dim window As Form1 = Player(Copy("v1.mp3"), Copy("v2.mp3"))
                ' ToolStripMenuItem2 is clicked before any key is sent, and every key below is a
                ' default that Set Hotkeys shows in the next test: Shift with Right, Left, KP_Add,
                ' Up or Down.
                window.ToolStripMenuItem2.PerformClick()
                Try
                    PressKeys("shift+Right")
                    WaitUntil(Function() window.ListBox1.SelectedIndex = 1)
                    PressKeys("shift+Left")
                    WaitUntil(Function() window.ListBox1.SelectedIndex = 0)
                    PressKeys("shift+KP_Add")
                    ' Button1 shows ► once the playing track is paused, so this proves the Play
                    ' key took effect.
                    WaitUntil(Function() window.Button1.Text = "►")
                    PressKeys("shift+Up")
                    WaitUntil(Function() window.CheckBox1.Checked)
                    PressKeys("shift+Down")
                    WaitUntil(Function() window.CheckBox2.Checked)
                    ' The player saw Shift go down before the hotkey, and must see it go up too.
                    WaitUntil(Function() Control.ModifierKeys = Keys.None, 1)
                Finally
                    window.DeactivateHotkeysToolStripMenuItem.PerformClick()
                End Try
                ' CheckBox1 is already checked here, so an Up hotkey that were still registered
                ' would turn it off; its staying checked shows the keys were removed.
                PressKeys("shift+Up")
                Pump(0.5)
                Assert.True(window.CheckBox1.Checked)
            End Sub)
    End Sub

    <Fact>
    Public Sub SetHotkeysTakesANewKeyAndModifierAndRefusesAnUnreadableName()
        Run(Sub()
                Dim window As Form1 = Player(Copy("v1.mp3"), Copy("v2.mp3"))
                ' With CheckBox1 checked, a track that ends starts again at the same index, as the
                ' end-of-track test in PlayerTests shows, so only a hotkey moves the selection
                ' below.
                window.CheckBox1.Checked = True
                Try
                    window.SetHotkeysToolStripMenuItem.PerformClick()
                    Dim keys As Form3 = Application.OpenForms.OfType(Of Form3).Single()
                    Assert.Equal("Right", keys.TextBox3.Text)
                    Assert.Equal("Shift", keys.ComboBox1.Text)
                    keys.TextBox3.Text = "N"
                    keys.ComboBox1.Text = "Ctrl"
                    keys.Button1.PerformClick()
                    PressKeys("shift+Right")
                    Pump(0.5)
                    Assert.Equal(0, window.ListBox1.SelectedIndex)
                    PressKeys("ctrl+n")
                    WaitUntil(Function() window.ListBox1.SelectedIndex = 1)

                    window.SetHotkeysToolStripMenuItem.PerformClick()
                    keys = Application.OpenForms.OfType(Of Form3).Single()
                    keys.TextBox1.Text = "Nonsense"
                    ' The refused name is quoted in the message and the window stays open, while
                    ' the keys saved above still hold: Ctrl with Add still pauses.
                    Assert.Contains("""Nonsense""", Answer(DialogResult.OK, Sub() keys.Button1.PerformClick()).Single())
                    Assert.True(keys.Visible)
                    PressKeys("ctrl+KP_Add")
                    WaitUntil(Function() window.Button1.Text = "►")
                Finally
                    ' sNext and Modifier are shared by every test, so the defaults that the first
                    ' test presses are put back whatever happened.
                    sNext = "Right"
                    Modifier = MOD_SFT
                    window.DeactivateHotkeysToolStripMenuItem.PerformClick()
                End Try
            End Sub)
    End Sub

End Class
