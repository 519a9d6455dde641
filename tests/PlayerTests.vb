Imports System.IO

''' <summary>
''' What Form1 does, run on the program's own Form1 through its controls.
''' </summary>
Public Class PlayerTests

    ''' <summary>
    ''' The titles that the tags of v1.mp3 and v2.mp3 give; the list shows these rather than the
    ''' file names.
    ''' </summary>
    Const TitleOne As String = "Artist One - Title One"
    Const TitleTwo As String = "Artist Two - Title Two"
    ''' <summary>
    ''' The exact message text Form1 shows for a file it can't play, matched word for word in
    ''' AFileThatCantBePlayedIsReportedOnceAndTakenOff.
    ''' </summary>
    Const CantPlay As String = "The player only support 44100 bitrate MP3 files for the moment"

    ''' <summary>
    ''' Reads Form1's mainOutputStream field as a WaveStream and gives its CurrentTime, which is
    ''' finer than the whole seconds Label2 shows, so pauses, seeks and stops can be compared
    ''' exactly.
    ''' </summary>
    Private Function Position(window As Form1) As TimeSpan
        Return Field(Of NAudio.Wave.WaveStream)(window, "mainOutputStream").CurrentTime
    End Function

    <Fact>
    Public Sub StartsWithFilesOnItsCommandLineAndExitQuits()
        Dim playlist As String = Copy("v2.mp3")
        ' The playlist holds one line, the copied v2.mp3's path, so the command line gives v1
        ' directly and v2 through the .dltp.
        File.WriteAllText(playlist & ".dltp", playlist)
        Dim listed() As String = Nothing
        Dim playing As String = Nothing
        Dim quit As Boolean = False
        Run(Sub()
                Using timer As New Windows.Forms.Timer()
                    ' Main runs the message loop and returns only when the program ends, so the
                    ' checks run from this timer, which ticks inside that loop and waits until
                    ' Form1 is shown.
                    AddHandler timer.Tick, Sub()
                                               Dim window As Form1 = Application.OpenForms.OfType(Of Form1).FirstOrDefault()
                                               If window Is Nothing OrElse Not window.Visible Then Return
                                               timer.Stop()
                                               listed = window.ListBox1.Items.Cast(Of String).ToArray()
                                               playing = window.ListBox1.SelectedItem & " " & window.Button1.Text
                                               window.ExitToolStripMenuItem.PerformClick()
                                               ' Exit is judged by the window no longer being
                                               ' visible; Close follows in every case, ending Form1
                                               ' whether or not Exit did.
                                               quit = Not window.Visible
                                               window.Close()
                                           End Sub
                    timer.Start()
                    ' The program's start: Sub Main, My.Application, Form1 as its main form.
                    GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, {New String() {Copy("v1.mp3"), playlist & ".dltp"}})
                End Using
                ' My.Application keeps its command line, which the next Form1 would open again.
                GetType(Microsoft.VisualBasic.ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Delta_Player.My.MyProject.Application, New ObjectModel.ReadOnlyCollection(Of String)({}))
            End Sub)
        Assert.Equal({TitleOne, TitleTwo}, listed)
        ' The first track is selected and playing: ║ on Button1 means playing and ► means paused
        ' or stopped, as PlaysPausesAndStops shows.
        Assert.Equal(TitleOne & " ║", playing)
        Assert.True(quit)
    End Sub

    <Fact>
    Public Sub OpenAddsTheChosenFile()
        Run(Sub()
                Dim window As Form1 = Player()
                ' The copy is named Song.MP3, so an upper-case extension is opened, and the title
                ' still comes from the tags, not the name.
                Dim path As String = Copy("v2.mp3", "Song.MP3")
                AnswerFileDialog(path, 1, Sub() window.OpenToolStripMenuItem.PerformClick())
                Assert.Equal({TitleTwo}, window.ListBox1.Items.Cast(Of String))
                ' tracks holds the full paths in list order, one for each ListBox1 item.
                Assert.Equal({path}, window.tracks)
                ' Opening a file also starts playing it.
                Assert.Equal("║", window.Button1.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub OpenFilesReadsTagsAndPlaylistLines()
        Run(Sub()
                Dim plain As String = Copy("plain.mp3", "My Song.Mp3")
                Dim drivePath As String = Copy("v1.mp3", "C:\Music\v1.mp3")
                Dim dltp As String = Path.Combine(Path.GetDirectoryName(plain), "List.DLTP")
                ' A track moved away with its folder, and a blank line: each is listed by its name.
                File.WriteAllLines(dltp, {Path.Combine(Scratch("Gone"), "Moved.mp3"), "", Copy("v2.mp3")})
                Dim m3u As String = Path.Combine(Path.GetDirectoryName(plain), "list.m3u")
                File.WriteAllLines(m3u, {"#EXTM3U", "#EXTINF:0,Artist - Title", "relative.mp3", drivePath})
                Dim window As Form1 = Player(Copy("v1.mp3"), plain, dltp, m3u, Copy("v1.mp3", "notes.txt"))
                ' ID3v1, none (the file name), ID3v2 from the .dltp, ID3v1 from the .m3u's drive path.
                Assert.Equal({TitleOne, "My Song", "Moved", "", TitleTwo, TitleOne}, window.ListBox1.Items.Cast(Of String))
                ' Of the .m3u's four lines only the drive path became a track, because the # lines
                ' and relative.mp3 added nothing; notes.txt was not added either, which leaves six
                ' entries.
                Assert.Equal(drivePath, window.tracks(5))
                Assert.Equal(6, window.tracks.Count)
                ' The first track added by the call is selected.
                OpenFiles({plain})
                ' The new track is the seventh entry, index 6, and it is selected.
                Assert.Equal(6, window.ListBox1.SelectedIndex)
            End Sub)
    End Sub

    <Fact>
    Public Sub DroppedFilesAreAdded()
        Run(Sub()
                Dim window As Form1 = Player()
                Dim drop As New DragEventArgs(New DataObject(DataFormats.FileDrop, {Copy("v1.mp3")}), 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
                Raise(window.ListBox1, "OnDragEnter", drop)
                ' DragEnter must take the offered effect, All, for a real drop to be allowed;
                ' DragDrop then adds the file and starts playing it.
                Assert.Equal(DragDropEffects.All, drop.Effect)
                Raise(window.ListBox1, "OnDragDrop", drop)
                Assert.Equal({TitleOne}, window.ListBox1.Items.Cast(Of String))
                Assert.Equal("║", window.Button1.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub PlaysPausesAndStops()
        Run(Sub()
                Dim window As Form1 = Player(Copy("v1.mp3"), Copy("plain.mp3"))
                window.ListBox1.SetSelected(1, True)
                ' plain.mp3 lasts 4 s. Label1 shows the length and Label2 the time played, and the
                ' wait on Label2 makes the pause happen away from zero.
                Assert.Equal("00:04", window.Label1.Text)
                Assert.Equal("║", window.Button1.Text)
                WaitUntil(Function() window.Label2.Text = "00:01")
                window.Button1.PerformClick()
                Assert.Equal("►", window.Button1.Text)
                Dim pausedAt As TimeSpan = Position(window)
                Pump(0.5)
                ' Half a second later the paused position hasn't moved.
                Assert.Equal(pausedAt, Position(window))
                window.Button1.PerformClick()
                Assert.Equal("║", window.Button1.Text)
                window.Button4.PerformClick()
                Assert.Equal("►", window.Button1.Text)
                ' Button4 stops: the track goes back to its start and Button1 shows ►.
                Assert.Equal(TimeSpan.Zero, Position(window))
            End Sub)
    End Sub

    <Fact>
    Public Sub PreviousAndNextWrapAndPreviousAfterThreeSecondsRestarts()
        Run(Sub()
                Dim window As Form1 = Player(Copy("v1.mp3"), Copy("v2.mp3"), Copy("plain.mp3"))
                window.Button3.PerformClick()
                ' Button3 is previous and Button5 is next, and both wrap: previous goes from 0
                ' back to 2 and next from 2 on to 0. Then next goes to 1 and previous returns to
                ' 0.
                Assert.Equal(2, window.ListBox1.SelectedIndex)
                window.Button5.PerformClick()
                Assert.Equal(0, window.ListBox1.SelectedIndex)
                window.Button5.PerformClick()
                window.Button3.PerformClick()
                Assert.Equal(0, window.ListBox1.SelectedIndex)
                ' Past 3 s into the 4 s track, « starts it again.
                window.ListBox1.SetSelected(2, True)
                ' 7/8 of the width is 3.5 s of the 4 s track.
                Raise(window.Timeline1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, window.Timeline1.Width * 7 \ 8, 5, 0))
                window.Button3.PerformClick()
                Assert.Equal(2, window.ListBox1.SelectedIndex)
                ' Once restarted, the track is back under a second and still playing, rather than
                ' moved to index 1.
                Assert.True(Position(window) < TimeSpan.FromSeconds(1))
                Assert.Equal("║", window.Button1.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub AtATracksEndRepeatsItOrPlaysARandomOneOrTheNext()
        Run(Sub()
                Dim window As Form1 = Player(Copy("v1.mp3"), Copy("v2.mp3"))
                ' A new mainOutputStream object means a track was opened again, which shows that a
                ' track ended even when the index stays the same.
                Dim stream As Func(Of Object) = Function() Field(Of Object)(window, "mainOutputStream")
                window.CheckBox1.Checked = True
                Dim first As Object = stream()
                ' With CheckBox1 checked, v1 ends and opens again: there is a new stream at the
                ' same index 0.
                WaitUntil(Function() stream() IsNot first)
                Assert.Equal(0, window.ListBox1.SelectedIndex)
                window.CheckBox1.Checked = False
                ' The next one starts even while a dialog is open, which under Mono disables Form1.
                Using dialog As New Form(), closer As New Windows.Forms.Timer()
                    ' The timer closes the modal dialog only once the selection reaches 1, so
                    ' ShowDialog returns only after v1 ended and v2 started during it.
                    AddHandler closer.Tick, Sub() If window.ListBox1.SelectedIndex = 1 Then dialog.Close()
                    closer.Start()
                    dialog.ShowDialog()
                End Using
                ' v2 is seen to play on before its end is awaited.
                WaitUntil(Function() window.Timeline1.Time > 0.2)
                ' From the last track, the next one is the first.
                WaitUntil(Function() window.ListBox1.SelectedIndex = 0)
                window.CheckBox2.Checked = True
                Dim before As Object = stream()
                ' With CheckBox2 checked the next track is random, so only a new stream and ║ are
                ' checked, not which index.
                WaitUntil(Function() stream() IsNot before)
                Assert.Equal("║", window.Button1.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub TheTimelineShowsAndSeeksThePosition()
        Run(Sub()
                Dim window As Form1 = Player(Copy("plain.mp3"))
                WaitUntil(Function() window.Timeline1.Time > 0)
                ' 3/4 of the width is 3 s of the 4 s track. The seek is checked both on Label2 and
                ' on the stream, whose time is compared rounded to one decimal place.
                Raise(window.Timeline1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, window.Timeline1.Width * 3 \ 4, 5, 0))
                Raise(window.Timeline1, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, window.Timeline1.Width * 3 \ 4, 5, 0))
                Assert.Equal("00:03", window.Label2.Text)
                Assert.Equal(3, Position(window).TotalSeconds, 1)
            End Sub)
    End Sub

    <Fact>
    Public Sub TheVolumeBarSetsTheVolume()
        Run(Sub()
                Dim window As Form1 = Player(Copy("v1.mp3"), Copy("v2.mp3"))
                ' A quarter of the bar's width sets volumeStream's Volume to 0.25, compared to two
                ' decimal places.
                Raise(window.VolumeControl1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, window.VolumeControl1.Width \ 4, 5, 0))
                Assert.Equal(0.25F, Field(Of NAudio.Wave.WaveChannel32)(window, "volumeStream").Volume, 2)
                ' The next track keeps it.
                window.Button5.PerformClick()
                Assert.Equal(0.25F, Field(Of NAudio.Wave.WaveChannel32)(window, "volumeStream").Volume, 2)
            End Sub)
    End Sub

    Private Sub ClickRow(window As Form1, index As Integer)
        ' xdotool clicks, as a user would, a point 20 px right of and 5 px below the row's top
        ' left corner, in screen coordinates; then the test waits for the selection.
        Dim row As Drawing.Point = window.ListBox1.PointToScreen(window.ListBox1.GetItemRectangle(index).Location + New Drawing.Size(20, 5))
        Process.Start("xdotool", String.Format("mousemove {0} {1} click 1", row.X, row.Y)).WaitForExit()
        WaitUntil(Function() window.ListBox1.SelectedIndex = index)
    End Sub

    <Fact>
    Public Sub RemoveCurrentTrackTheDeleteKeyAndRemoveAllTracks()
        Run(Sub()
                Dim one As String = Copy("v1.mp3"), two As String = Copy("v2.mp3"), three As String = Copy("plain.mp3")
                Dim nowPlaying As String = Scratch("now.txt")
                Dim window As Form1 = Player(one, two, three)
                ' With no track selected, the Delete key removes nothing.
                window.ListBox1.ClearSelected()
                Raise(window.ListBox1, "OnKeyDown", New KeyEventArgs(Keys.Delete))
                Assert.Equal({one, two, three}, window.tracks)
                ClickRow(window, 0)
                ' From here the chosen now.txt gets the playing title each time the track changes,
                ' and the checks below read it.
                AnswerFileDialog(nowPlaying, 1, Sub() window.OBSNowPlayingToolStripMenuItem.PerformClick())
                ' After the dialog, a click on a track and the Delete key, through X as a user does.
                ClickRow(window, 1)
                PressKeys("Delete")
                WaitUntil(Function() window.tracks.Count = 2)
                ' now.txt then holds "plain", the file name of plain.mp3, which has no tags and
                ' now sits at row 1.
                Assert.Equal({one, three}, window.tracks)
                Assert.Equal("plain", File.ReadAllText(nowPlaying))
                ' Neither shows a message: Run fails the test on one.
                window.EraseToolStripMenuItem.PerformClick()
                WaitUntil(Function() window.tracks.Count = 1)
                ' Erase takes off the playing plain.mp3, which leaves v1; v1 plays and is written
                ' to now.txt.
                Assert.Equal({TitleOne}, window.ListBox1.Items.Cast(Of String))
                Assert.Equal({one}, window.tracks)
                Assert.Equal("║", window.Button1.Text)
                Assert.Equal(TitleOne, File.ReadAllText(nowPlaying))
                window.RemoveAllTracksToolStripMenuItem.PerformClick()
                Assert.Empty(window.tracks)
                ' With no tracks left, now.txt holds the word Null.
                Assert.Equal("Null", File.ReadAllText(nowPlaying))
            End Sub)
    End Sub

    <Fact>
    Public Sub AFileThatCantBePlayedIsReportedOnceAndTakenOff()
        Run(Sub()
                Dim bad As String = Scratch("bad.mp3")
                File.WriteAllText(bad, "This is not an MP3 file, whatever its name says.")
                Dim window As Form1 = Player(Copy("v1.mp3"))
                ' Two in a row, with a track after them: each is reported once, and only they go.
                Dim messages As List(Of String) = Answer(DialogResult.OK, Sub()
                                                                              OpenFiles({bad, bad, Copy("v2.mp3")})
                                                                              ' The first wait is for both bad entries to go, and
                                                                              ' the extra half second gives a late third message
                                                                              ' time to show before the count.
                                                                              WaitUntil(Function() window.tracks.Count = 2)
                                                                              Pump(0.5)
                                                                          End Sub)
                Assert.Equal({CantPlay, CantPlay}, messages)
                Assert.DoesNotContain(bad, window.tracks)
                Assert.Equal({TitleOne, TitleTwo}, window.ListBox1.Items.Cast(Of String))
                ' Playing goes on past the two bad files to v2, which is selected.
                Assert.Equal(TitleTwo, window.ListBox1.SelectedItem)
            End Sub)
    End Sub

    <Fact>
    Public Sub SavesThePlaylistAsDltpOrM3u()
        Run(Sub()
                Dim one As String = Copy("v1.mp3"), two As String = Copy("v2.mp3")
                Dim window As Form1 = Player(one, two)
                AnswerFileDialog(one & ".dltp", 1, Sub() window.SaveToolStripMenuItem.PerformClick())
                ' A .dltp holds only the paths, one per line.
                Assert.Equal({one, two}, File.ReadAllLines(one & ".dltp"))
                AnswerFileDialog(one & ".m3u", 2, Sub() window.SaveToolStripMenuItem.PerformClick())
                ' The .m3u starts with #EXTM3U and puts the same #EXTINF line, with a fixed Auteur
                ' - Titre, before each path, whatever the tags say.
                Assert.Equal({"#EXTM3U", "#EXTINF:0,Auteur - Titre", one, "#EXTINF:0,Auteur - Titre", two}, File.ReadAllLines(one & ".m3u"))
            End Sub)
    End Sub

    <Fact>
    Public Sub ExternalNowPlayWritesThePlayingTitleAndUncheckingDeletesIt()
        Run(Sub()
                Dim window As Form1 = Player(Copy("v1.mp3"), Copy("v2.mp3"))
                Dim nowPlaying As String = Scratch("now.txt")
                AnswerFileDialog(nowPlaying, 1, Sub() window.OBSNowPlayingToolStripMenuItem.PerformClick())
                window.ListBox1.SetSelected(1, True)
                ' Selecting a track writes its title to the chosen file at once.
                Assert.Equal(TitleTwo, File.ReadAllText(nowPlaying))
                window.OBSNowPlayingToolStripMenuItem.PerformClick()
                Assert.False(window.OBSNowPlayingToolStripMenuItem.Checked)
                ' A second click unchecks the item and deletes the file.
                Assert.False(File.Exists(nowPlaying))
            End Sub)
    End Sub

    ''' <summary>
    ''' seteuid from libc sets the process's effective user id; below, 65534 switches to the
    ''' unprivileged user and 0 switches back to root.
    ''' </summary>
    Private Declare Function seteuid Lib "libc" (uid As Integer) As Integer

    <Fact>
    Public Sub AssociatesTheExtensions()
        Run(Sub()
                Dim window As Form1 = Player()
                Dim classes As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot
                ' A user who is not an administrator (here "nobody") is told so, and nothing is written.
                classes.DeleteSubKeyTree(".mp3", False)
                seteuid(65534)
                Try
                    Assert.Equal({"Impossible to associate the extensions, please run Delta Player as administrator!"}, Answer(DialogResult.OK, Sub() window.MP3ToolStripMenuItem.PerformClick()))
                Finally
                    ' Root is restored in Finally, so the associations below and later tests run
                    ' with full rights.
                    seteuid(0)
                End Try
                Assert.Null(classes.OpenSubKey(".mp3"))
                window.ToolStripMenuItem1.PerformClick()
                ' After these three clicks each of the four extensions points at a dltp class.
                window.MP3ToolStripMenuItem.PerformClick()
                window.M3UM3U8ToolStripMenuItem.PerformClick()
                Assert.Equal("dltp", classes.OpenSubKey(".dltp").GetValue(""))
                Assert.Equal("dltp.MP3", classes.OpenSubKey(".mp3").GetValue(""))
                Assert.Equal("dltp.M3U", classes.OpenSubKey(".m3u").GetValue(""))
                Assert.Equal("dltp.M3U8", classes.OpenSubKey(".m3u8").GetValue(""))
                ' The open command quotes the executable path, then passes the file as "%l", with
                ' a trailing space.
                Assert.Equal("""" & Application.ExecutablePath & """ ""%l"" ", classes.OpenSubKey("dltp.MP3\shell\open\command").GetValue(""))
            End Sub)
    End Sub

End Class
