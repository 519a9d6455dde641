' Plays a playlist of MP3 files with NAudio, keeping each path in tracks at the same index as its
' title in ListBox1. Selecting a list item is what plays it: ListBox1_SelectedIndexChanged closes
' the old stream, opens the new one through CreateInputStream, gives it to a fresh output device
' and starts it through Button1_Click. Timer1 polls the position for the clock and timeline and
' changes the selection when a track ends, as do the previous, next and hotkey paths. Menus save
' playlists, write registry file associations, manage hotkeys, export the current title to a file
' and check for updates.
Imports Microsoft.Win32
Imports NAudio.Wave

Public Class Form1

    ''' <summary>
    ''' Holds the full path for each list entry. Index i here must match ListBox1.Items(i), since
    ''' playback looks tracks up by ListBox1.SelectedIndex and DeleteMusic removes from both lists
    ''' at the same index.
    ''' </summary>
    Public tracks As New List(Of String)
    ''' <summary>
    ''' Target of the now-playing export. It is set only when a path is chosen in
    ''' OBSNowPlayingToolStripMenuItem_Click, and the menu item that guards its use is checked at
    ''' the same moment.
    ''' </summary>
    Dim nowplaypath As String = ""
    ''' <summary>
    ''' Replaced by CreateInputStream for every track, so Play, Pause and Stop act on the device
    ''' that holds the current track.
    ''' </summary>
    Dim waveOutDevice As IWavePlayer
    ''' <summary>
    ''' The stream being played. Timer1, the timeline and the transport buttons treat Nothing as
    ''' meaning no track is loaded.
    ''' </summary>
    Dim mainOutputStream As WaveStream
    ''' <summary>
    ''' The same WaveChannel32 that CreateInputStream returns into mainOutputStream. It is kept here
    ''' so that its Volume can follow VolumeControl1.
    ''' </summary>
    Dim volumeStream As WaveChannel32
    Dim inputStream As WaveChannel32
    ''' <summary>
    ''' True while nothing is playing. Button1_Click reads it to choose between Play and Pause, and
    ''' each path that stops or resets playback sets it back together with the ► glyph.
    ''' </summary>
    Dim paused As Boolean = True
    ''' <summary>
    ''' True only while the mouse button is held on Timeline1, so that MouseMove seeks during a drag
    ''' and not on a plain hover.
    ''' </summary>
    Dim timemousedown As Boolean = False

    Protected Overrides Sub WndProc(ByRef m As Message)
        ' WParam carries the id given at registration, so these cases must match the ids
        ' unregistered in DeactivateHotkeysToolStripMenuItem_Click.
        If (m.Msg = WM_HOTKEY) Then
            ' Ids 421 to 423 act by clicking the play/pause, previous and next buttons, so they go
            ' through the same checks as a mouse click.
            Select Case m.WParam.ToString
                Case "421"
                    Button1.PerformClick()
                Case "422"
                    Button3.PerformClick()
                Case "423"
                    Button5.PerformClick()
                Case "424"
                    ' CheckState is 0 when unchecked and 1 when checked. Subtracting 1 gives -1
                    ' (True) or 0 (False), which toggles the box.
                    CheckBox1.Checked = CheckBox1.CheckState - 1
                Case "425"
                    CheckBox2.Checked = CheckBox2.CheckState - 1
            End Select
        End If
        ' Every message, hotkey or not, still reaches the base form, so normal window handling is
        ' kept.
        MyBase.WndProc(m)
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This runs only when the program starts with arguments, such as the file path that the
        ' shell open commands registered below pass in.
        If My.Application.CommandLineArgs.Count > 0 Then
            Dim CommandLineArgs((My.Application.CommandLineArgs.Count)) As String
            My.Application.CommandLineArgs.CopyTo(CommandLineArgs, 0)
            OpenFiles(CommandLineArgs)
        End If
    End Sub

    ''' <summary>
    ''' Builds the playable stream for one path: an Mp3FileReader wrapped in a WaveChannel32, whose
    ''' Volume scales the sample level. Any other extension throws, and so can the reader on a file
    ''' it cannot parse. ListBox1_SelectedIndexChanged catches both cases and drops the track.
    ''' </summary>
    Private Function CreateInputStream(ByVal fileName As String) As WaveStream
        ' EndsWith here ignores case, so ".MP3" is played too. The old output device is disposed and
        ' a new one replaces it before the reader is opened.
        If fileName.EndsWith(".mp3", StringComparison.OrdinalIgnoreCase) Then
            If Not waveOutDevice Is Nothing Then waveOutDevice.Dispose()
            waveOutDevice = New WaveOutEvent()
            Dim readerStream As WaveStream = New Mp3FileReader(fileName)
            inputStream = New WaveChannel32(readerStream)
        Else
            Throw New InvalidOperationException("Unsupported extension")
        End If
        ' inputStream, volumeStream and the returned value are one object, so the caller's
        ' mainOutputStream and volumeStream point to the same stream.
        volumeStream = inputStream
        Return volumeStream
    End Function

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If Not waveOutDevice Is Nothing AndAlso Not mainOutputStream Is Nothing Then
            ' Minutes are truncated and seconds are taken from the TimeSpan. At 125.7 s this gives
            ' 2 and 5, shown as 02:05.
            Label2.Text = String.Format("{0:00}:{1:00}", CInt(Math.Truncate(mainOutputStream.CurrentTime.TotalMinutes)), mainOutputStream.CurrentTime.Seconds)
            ' This is the fraction of the track played: 50 s of 200 s gives 0.25. When it reaches
            ' 1 below, the end of the track is detected.
            Timeline1.Time = mainOutputStream.CurrentTime.TotalSeconds / mainOutputStream.TotalTime.TotalSeconds
        Else
            ' With no track loaded the timeline stays at 0, so the end check below cannot fire.
            Timeline1.Time = 0
        End If
        If Timeline1.Time >= 1 Then
            ' Kept so that, after the selection change, the code can tell whether the handler
            ' actually replaced the stream.
            Dim endedStream As WaveStream = mainOutputStream
            ' CheckBox1 repeats the current track and CheckBox2 picks a random one. Otherwise play
            ' moves to the next item, wrapping from the last to the first. Repeat wins when both
            ' boxes are checked.
            If CheckBox1.Checked Then
                ListBox1.SetSelected(ListBox1.SelectedIndex, True)
            ElseIf CheckBox2.Checked Then
                Static randomGenerator As New Random()
                ' The upper bound of Next is exclusive, so with 5 items this yields 0 to 4. It can
                ' return the current index, which the check below then restarts.
                ListBox1.SetSelected(randomGenerator.Next(0, ListBox1.Items.Count), True)
            Else
                If ListBox1.SelectedIndex = ListBox1.Items.Count - 1 Then
                    ListBox1.SetSelected(0, True)
                Else
                    ListBox1.SetSelected(ListBox1.SelectedIndex + 1, True)
                End If
            End If
            ' Under Mono, selecting the index that is already selected raises no
            ' SelectedIndexChanged, so a track that follows itself is started again here.
            If mainOutputStream Is endedStream Then ListBox1_SelectedIndexChanged(Nothing, Nothing)
        End If
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        Try
            If Not mainOutputStream Is Nothing Then
                ' volumeStream and mainOutputStream are the same object, so both are closed and
                ' cleared. Any exception from closing is ignored, so the track switch goes on.
                volumeStream.Close()
                volumeStream = Nothing
                mainOutputStream.Close()
                mainOutputStream = Nothing
            End If
        Catch ex As Exception
        End Try
        ' Under Mono, removing an item that is not selected raises this with SelectedIndex -1 first,
        ' so the handler goes by SelectedIndex rather than Items.Count.
        If ListBox1.SelectedIndex >= 0 Then
            Try
                ' tracks is read at the list's index, which relies on the two staying aligned.
                mainOutputStream = CreateInputStream(tracks.Item(ListBox1.SelectedIndex))
            Catch ex As Exception
                MsgBox("The player only support 44100 bitrate MP3 files for the moment")
                ' The track that failed is still selected. The Delete handling queued by this
                ' click removes it from both lists after this handler returns.
                EraseToolStripMenuItem.PerformClick()
                Return
            End Try
            ' The new device receives the stream here. Button1_Click below only calls Play or
            ' Pause on it.
            waveOutDevice.Init(mainOutputStream)
            Label1.Text = String.Format("{0:00}:{1:00}", Math.Truncate(mainOutputStream.TotalTime.TotalMinutes), mainOutputStream.TotalTime.Seconds)
            ' A new WaveChannel32 starts at its own volume, so the slider's current value is
            ' applied to each new track.
            volumeStream.Volume = VolumeControl1.Volume
            ' Button1 toggles on paused. Forcing True makes the click below always start playback
            ' of the new track. Its handler is called directly: while a dialog is open, Mono disables
            ' this window, and PerformClick on a disabled button does nothing.
            paused = True
            Button1_Click(Button1, EventArgs.Empty)
        End If
        If OBSNowPlayingToolStripMenuItem.Checked Then
            ' Append is False, so the file holds only the current title. It holds "Null" when no
            ' track is selected.
            Using writer As System.IO.StreamWriter = New System.IO.StreamWriter(nowplaypath, False)
                If ListBox1.SelectedIndex >= 0 Then
                    writer.Write(ListBox1.SelectedItem.ToString)
                Else
                    writer.Write("Null")
                End If
            End Using
        End If
    End Sub

    Private Sub OpenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenToolStripMenuItem.Click
        ' Multiselect lets several files or playlists be added at once. All chosen names go to
        ' OpenFiles, which the drag-drop and command-line paths also use.
        Dim opfile As New OpenFileDialog()
        opfile.Multiselect = True
        opfile.Title = "Load Musics"
        opfile.Filter = "MP3 or Playlist (.mp3/.dltp/.m3u/.m3u8)|*.mp3; *.dltp; *.m3u; *.m3u8"
        opfile.FilterIndex = 1
        If opfile.ShowDialog() = Windows.Forms.DialogResult.OK Then OpenFiles(opfile.FileNames)
    End Sub

    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click
        Dim svfile As New SaveFileDialog()
        svfile.Title = "Save Playlist"
        svfile.Filter = "Δ playlist (.dltp)|*.dltp|M3U playlist (.m3u)|*.m3u"
        svfile.FilterIndex = 1
        If svfile.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' FilterIndex is 1-based and follows the type picked in the dialog. A value of 1
            ' writes a bare list of paths, one per line. A value of 2 writes an M3U file with its
            ' header.
            If svfile.FilterIndex = 1 Then
                Using writer As System.IO.StreamWriter = New System.IO.StreamWriter(svfile.FileName)
                    For Each file In tracks
                        writer.WriteLine(file)
                    Next
                End Using
            Else
                Using writer As System.IO.StreamWriter = New System.IO.StreamWriter(svfile.FileName)
                    writer.WriteLine("#EXTM3U")
                    For Each file In tracks
                        ' Every entry gets the same fixed info line with a length of 0, followed
                        ' by its path.
                        writer.WriteLine("#EXTINF:0,Auteur - Titre")
                        writer.WriteLine(file)
                    Next
                End Using
            End If
        End If
    End Sub

    Private Sub VolumeControl1_VolumeChanged(sender As Object, e As EventArgs) Handles VolumeControl1.VolumeChanged
        ' No stream is open before the first track or after removal. In that case the value stays
        ' on the control, and ListBox1_SelectedIndexChanged applies it when the next track loads.
        If Not volumeStream Is Nothing Then
            volumeStream.Volume = VolumeControl1.Volume
        End If
    End Sub

    Private Sub ListBox1_DragEnter(sender As Object, e As DragEventArgs) Handles ListBox1.DragEnter
        ' Only file drops set an effect, so only they reach ListBox1_DragDrop.
        If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then e.Effect = DragDropEffects.All
    End Sub

    Private Sub ListBox1_DragDrop(sender As Object, e As DragEventArgs) Handles ListBox1.DragDrop
        Dim drop() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
        OpenFiles(drop)
    End Sub

    ''' <summary>
    ''' Removes the selected track from tracks and ListBox1 together. It first moves the selection
    ''' to a neighbour so that the handler starts that neighbour. With one item left it clears
    ''' everything instead.
    ''' </summary>
    Private Sub DeleteMusic(sender As Object, e As KeyEventArgs) Handles Me.KeyDown, ListBox1.KeyDown
        If (e.KeyCode = Keys.Delete) And (ListBox1.SelectedIndex >= 0) Then
            If ListBox1.Items.Count > 1 Then
                If ListBox1.SelectedIndex = ListBox1.Items.Count - 1 Then
                    ' Example with 3 items and the last (2) selected: the selection moves to 1,
                    ' which starts it, and index 2, now SelectedIndex + 1, is removed from both
                    ' lists.
                    ListBox1.SetSelected(ListBox1.SelectedIndex - 1, True)
                    tracks.RemoveAt(ListBox1.SelectedIndex + 1)
                    ListBox1.Items.RemoveAt(ListBox1.SelectedIndex + 1)
                Else
                    ' Example with 3 items and 0 selected: the selection moves to 1 and starts it.
                    ' Then tracks(0) is removed, which leaves the playing track at index 0.
                    ListBox1.SetSelected(ListBox1.SelectedIndex + 1, True)
                    tracks.RemoveAt(ListBox1.SelectedIndex - 1)
                    ' Under Mono, a removal moves the selection only off the last item, and raises the handler
                    ' for it, which would start the track again. The handler is off while the item goes, and
                    ' the track that plays is selected at its new index, as on Windows.
                    Dim playing As Integer = ListBox1.SelectedIndex - 1
                    RemoveHandler ListBox1.SelectedIndexChanged, AddressOf ListBox1_SelectedIndexChanged
                    ListBox1.Items.RemoveAt(ListBox1.SelectedIndex - 1)
                    ListBox1.SetSelected(playing, True)
                    AddHandler ListBox1.SelectedIndexChanged, AddressOf ListBox1_SelectedIndexChanged
                End If
            Else
                ' The only remaining item is removed by clearing both lists, which also stops
                ' playback.
                Me.RemoveAllTracksToolStripMenuItem.PerformClick()
            End If
        End If
    End Sub

    Private Sub ListBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles ListBox1.MouseDown
        ' After a dialog closes, Mono leaves no control with the keyboard, and a click doesn't give it
        ' back to the list that had it, so the Delete key would not arrive.
        ListBox1.Focus()
    End Sub

    Private Sub EraseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EraseToolStripMenuItem.Click
        ListBox1.Focus()
        ' BeginInvoke queues the Delete key's work, so DeleteMusic runs after this handler (or the
        ' Catch that clicks it) returns, not during it. SendKeys delivers no key under Mono.
        BeginInvoke(Sub() DeleteMusic(ListBox1, New KeyEventArgs(Keys.Delete)))
    End Sub

    ''' <summary>
    ''' Empties both lists, then runs the selection handler directly. With SelectedIndex at -1, the
    ''' handler only closes the open stream and, if the export is on, writes Null.
    ''' </summary>
    Private Sub RemoveAllTracksToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveAllTracksToolStripMenuItem.Click
        ListBox1.Items.Clear()
        tracks.Clear()
        ListBox1_SelectedIndexChanged(Nothing, Nothing)
        paused = True
        Button1.Text = "►"
    End Sub

    Private Sub CustomControlsResize(sender As Object, e As EventArgs) Handles Timeline1.Resize, VolumeControl1.Resize
        Me.Refresh()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Does nothing until a track is loaded. ListBox1_SelectedIndexChanged has already given
        ' the stream to the device.
        If Not mainOutputStream Is Nothing Then
            If paused = True Then
                waveOutDevice.Play()
                paused = False
                Button1.Text = "║"
            Else
                waveOutDevice.Pause()
                paused = True
                Button1.Text = "►"
            End If
        End If
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If Not waveOutDevice Is Nothing AndAlso Not mainOutputStream Is Nothing Then
            ' Stop followed by a rewind to zero leaves the track loaded, so Button1 plays it again
            ' from the start.
            waveOutDevice.Stop()
            mainOutputStream.CurrentTime = TimeSpan.Zero
            paused = True
            Button1.Text = "►"
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If Not waveOutDevice Is Nothing AndAlso Not mainOutputStream Is Nothing Then
            Dim currentStream As WaveStream = mainOutputStream
            ' Past 3 seconds, this restarts the current track. Within the first 3 seconds it goes
            ' back one item, wrapping from the first to the last. Example: at 0:02 on item 0 of 4,
            ' item 3 is selected.
            If mainOutputStream.CurrentTime > TimeSpan.FromSeconds(3) Then
                ListBox1.SetSelected(ListBox1.SelectedIndex, True)
            Else
                If ListBox1.SelectedIndex = 0 Then
                    ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                Else
                    ListBox1.SetSelected(ListBox1.SelectedIndex - 1, True)
                End If
            End If
            ' Mono raises no SelectedIndexChanged for the index already selected.
            If mainOutputStream Is currentStream Then ListBox1_SelectedIndexChanged(Nothing, Nothing)
        End If
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        If Not waveOutDevice Is Nothing AndAlso Not mainOutputStream Is Nothing Then
            Dim currentStream As WaveStream = mainOutputStream
            ' Wraps from the last item to the first, as the end-of-track path in Timer1_Tick does.
            If ListBox1.SelectedIndex = ListBox1.Items.Count - 1 Then
                ListBox1.SetSelected(0, True)
            Else
                ListBox1.SetSelected(ListBox1.SelectedIndex + 1, True)
            End If
            ' Mono raises no SelectedIndexChanged for the index already selected.
            If mainOutputStream Is currentStream Then ListBox1_SelectedIndexChanged(Nothing, Nothing)
        End If
    End Sub

    Private Sub Timeline1_MouseDown(sender As Object, e As MouseEventArgs) Handles Timeline1.MouseDown
        timemousedown = True
        ' Seeks at once on press, so a click without a drag also moves the position.
        Timeline1_MouseMove(Me, e)
    End Sub

    Private Sub Timeline1_MouseUp(sender As Object, e As MouseEventArgs) Handles Timeline1.MouseUp
        timemousedown = False
    End Sub

    Private Sub Timeline1_MouseMove(sender As Object, e As MouseEventArgs) Handles Timeline1.MouseMove
        If timemousedown Then
            If Not waveOutDevice Is Nothing AndAlso Not mainOutputStream Is Nothing Then
                ' The new position is the timeline fraction times the length: 0.25 of 200 s is 50
                ' s, shown as 00:50.
                mainOutputStream.CurrentTime = TimeSpan.FromSeconds(mainOutputStream.TotalTime.TotalSeconds * Timeline1.Time)
                Label2.Text = String.Format("{0:00}:{1:00}", CInt(Math.Truncate(mainOutputStream.CurrentTime.TotalMinutes)), mainOutputStream.CurrentTime.Seconds)
            End If
        End If
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub RadioStreamToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RadioStreamToolStripMenuItem.Click
        Form2.Show()
    End Sub

#Region "Extension Register"

    ''' <summary>
    ''' Associates .dltp with this executable under the classes root. The extension key names the
    ''' class dltp, and the class gets a display name, an open command that runs the executable with
    ''' the file, and an icon.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        Try
            My.Computer.Registry.ClassesRoot.CreateSubKey(".dltp").SetValue("", "dltp", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey("dltp").SetValue("", "ΔPlaylist", Microsoft.Win32.RegistryValueKind.String)
            ' The quotes keep paths with spaces intact, and %l passes the long file name.
            My.Computer.Registry.ClassesRoot.CreateSubKey("dltp\shell\open\command").SetValue("", """" & Application.ExecutablePath & """ ""%l"" ", Microsoft.Win32.RegistryValueKind.String)
            ' The ,0 selects the first icon resource in the executable.
            My.Computer.Registry.ClassesRoot.CreateSubKey("dltp\DefaultIcon").SetValue("", """" & Application.ExecutablePath & """,0", Microsoft.Win32.RegistryValueKind.String)
        Catch ex As Exception
            ' Only an administrator may write the classes of every user.
            MsgBox("Impossible to associate the extensions, please run Delta Player as administrator!", MsgBoxStyle.Critical, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same four-key pattern, pointing .mp3 at the class dltp.MP3, so opening an MP3
    ''' from the shell starts this player with it.
    ''' </summary>
    Private Sub MP3ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MP3ToolStripMenuItem.Click
        Try
            My.Computer.Registry.ClassesRoot.CreateSubKey(".mp3").SetValue("", "dltp.MP3", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey("dltp.MP3").SetValue("", "MP3 file", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey("dltp.MP3\shell\open\command").SetValue("", """" & Application.ExecutablePath & """ ""%l"" ", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey("dltp.MP3\DefaultIcon").SetValue("", """" & Application.ExecutablePath & """,0", Microsoft.Win32.RegistryValueKind.String)
        Catch ex As Exception
            MsgBox("Impossible to associate the extensions, please run Delta Player as administrator!", MsgBoxStyle.Critical, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Repeats the pattern for both .m3u and .m3u8, each with its own class. The first write that
    ''' fails skips the rest, and any keys already written stay in place.
    ''' </summary>
    Private Sub M3UM3U8ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles M3UM3U8ToolStripMenuItem.Click
        Try
            My.Computer.Registry.ClassesRoot.CreateSubKey(".m3u").SetValue("", "dltp.M3U", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey("dltp.M3U").SetValue("", "M3U playlist", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey("dltp.M3U\shell\open\command").SetValue("", """" & Application.ExecutablePath & """ ""%l"" ", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey("dltp.M3U\DefaultIcon").SetValue("", """" & Application.ExecutablePath & """,0", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey(".m3u8").SetValue("", "dltp.M3U8", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey("dltp.M3U8").SetValue("", "M3U8 playlist", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey("dltp.M3U8\shell\open\command").SetValue("", """" & Application.ExecutablePath & """ ""%l"" ", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey("dltp.M3U8\DefaultIcon").SetValue("", """" & Application.ExecutablePath & """,0", Microsoft.Win32.RegistryValueKind.String)
        Catch ex As Exception
            MsgBox("Impossible to associate the extensions, please run Delta Player as administrator!", MsgBoxStyle.Critical, "Error")
        End Try
    End Sub

#End Region

#Region "Options"

    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        DeltaModule.SetHotkeys()
    End Sub

    Private Sub DeactivateHotkeysToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeactivateHotkeysToolStripMenuItem.Click
        ' Ids 421 to 425 are the ones WndProc dispatches on, so unregistering all five turns every
        ' hotkey off at once.
        UnregisterHotKey(Me.Handle, 421)
        UnregisterHotKey(Me.Handle, 422)
        UnregisterHotKey(Me.Handle, 423)
        UnregisterHotKey(Me.Handle, 424)
        UnregisterHotKey(Me.Handle, 425)
    End Sub

    Private Sub SetHotkeysToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SetHotkeysToolStripMenuItem.Click
        Form3.Show()
    End Sub

    Private Sub OBSNowPlayingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OBSNowPlayingToolStripMenuItem.Click
        ' Unchecking also deletes the export file. Checking waits for a chosen path, and a
        ' cancelled dialog leaves the export off.
        If OBSNowPlayingToolStripMenuItem.Checked Then
            OBSNowPlayingToolStripMenuItem.Checked = False
            If System.IO.File.Exists(nowplaypath) Then System.IO.File.Delete(nowplaypath)
        Else
            Using savefiledlg As New SaveFileDialog
                savefiledlg.Title = "File to export titles"
                savefiledlg.Filter = "Text file (.txt)|*.txt|Δ Nowplay (.dltn)|*.dltn"
                savefiledlg.FilterIndex = 1
                If savefiledlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    nowplaypath = savefiledlg.FileName
                    OBSNowPlayingToolStripMenuItem.Checked = True
                End If
            End Using
        End If
    End Sub

#End Region

#Region "Updater"

    Private Sub CheckForUpdatesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckForUpdatesToolStripMenuItem.Click
        Try
            ' The installed build number, compared as an integer with the number the server
            ' returns.
            Dim version As String = "102"
            Dim webrequest As Net.HttpWebRequest = Nothing
            Dim webrespone As Net.HttpWebResponse = Nothing
            Dim content As IO.StreamReader = Nothing
            webrequest = Net.WebRequest.Create("http://updates.example/wp-custom/softwares/Delta%20Player/version")
            webrespone = webrequest.GetResponse
            content = New IO.StreamReader(webrespone.GetResponseStream())
            Dim latest As String = content.ReadToEnd
            ' Mono lets the connection go only when the response is closed, and holds two at most, so it
            ' is closed as soon as the reply is read, a number or not.
            webrespone.Close()
            ' This compares numbers, so "99" is older than "102", and the line break that ends the
            ' response does not count.
            If CInt(latest) > CInt(version) Then
                If MsgBox("A update has been found, do you want to go on the Player page to download it ?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "Update Found") = vbYes Then
                    Process.Start("http://updates.example/delta-player/")
                End If
            Else
                MsgBox("This is the lastest version of Delta Player", MsgBoxStyle.Information, "Update")
            End If
        Catch ex As Exception
            ' Any failure ends up here with the same message: the request, the read, or a reply
            ' that is not a number.
            MsgBox("Impossible to check for updates, please check your internet connection!", MsgBoxStyle.Critical, "Error")
        End Try
    End Sub

#End Region

End Class
