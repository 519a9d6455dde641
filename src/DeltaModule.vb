''' <summary>
''' Fills the player's list box and its parallel track list from MP3 files and playlists, finds each
''' track's display name, and registers the global playback hotkeys. OpenFiles sends each path to
''' CheckTAG, then uses GetTAG for an ID3v1 block at the end of the file, ID3v2FrameContent for an
''' ID3v2 header at the start, or the bare file name. CheckTAG and GetTAG share file number 42, so
''' each closes it before the next open. SetHotkeys reads the key-name strings and Modifier and
''' registers them on Form1's window handle, so they take effect only when it is called again after
''' a change.
''' </summary>
Module DeltaModule

    ' ****************************************************************************************************************************************'
    Public Declare Function RegisterHotKey Lib "User32.dll" (ByVal hwnd As IntPtr, ByVal id As Int32, ByVal fsModifiers As Int32, ByVal vk As Int32) As Int32
    Public Declare Function UnregisterHotKey Lib "User32.dll" (ByVal hwnd As IntPtr, ByVal id As Int32) As Int32
    ''' <summary>
    ''' Modifier flags are bits and can be combined with Or, e.g. MOD_CRL Or MOD_SFT gives 6.
    ''' </summary>
    Public Const MOD_NON As Int32 = 0
    Public Const MOD_ALT As Int32 = &H1
    Public Const MOD_CRL As Int32 = &H2
    Public Const MOD_SFT As Int32 = &H4
    Public Const MOD_WIN As Int32 = &H8
    ''' <summary>
    ''' Win32 message sent to the registering window when a registered hotkey is pressed.
    ''' </summary>
    Public Const WM_HOTKEY As Int32 = &H312
    ' ****************************************************************************************************************************************'
    Public sPlay As String = "Add"
    ''' <summary>
    ''' Key names must be text that KeysConverter can parse in SetHotkeys, such as "Left" or "Add".
    ''' </summary>
    Public sPrevious As String = "Left"
    Public sNext As String = "Right"
    Public sRepeat As String = "Up"
    Public sRandom As String = "Down"
    ''' <summary>
    ''' By default the shortcuts are Shift plus the key.
    ''' </summary>
    Public Modifier As Integer = MOD_SFT
    ' ****************************************************************************************************************************************'
#Region "A file is a track or a playlist and track(s) have to open in list..."
    ''' <summary>
    ''' Every branch adds one list box item and one tracks entry together, so index i in both refers
    ''' to the same track.
    ''' </summary>
    Sub OpenFiles(ListFiles() As String)

        ' Add files to Playlist...

        Dim TrackCount As Integer = 0
        Dim FileContent As String = ""
        For Each File As String In ListFiles

            ' The extension is compared in lower case, so "Song.MP3" is taken too.
            If LCase(IO.Path.GetExtension(File)) = ".mp3" Then

                ' Single file...
                If CheckTAG(File) = 1 Then
                    ' ID3v1 is tested before ID3v2, so a file with both tags is named from its
                    ' ID3v1 block.
                    Form1.ListBox1.Items.Add(GetTAG(File))
                ElseIf CheckTAG(File) = 2 Then
                    Form1.ListBox1.Items.Add(ID3v2FrameContent(File))
                Else
                    Form1.ListBox1.Items.Add(IO.Path.GetFileNameWithoutExtension(File))
                End If

                Form1.tracks.Add(File)
                TrackCount += 1

            ElseIf LCase(IO.Path.GetExtension(File)) = ".dltp" Then

                ' Delta  Play List...
                Using ListFile As New IO.StreamReader(File)
                    ' Every line of a .dltp file is taken as a path without filtering.
                    Do Until ListFile.EndOfStream
                        FileContent = ListFile.ReadLine()
                        If CheckTAG(FileContent) = 1 Then
                            Form1.ListBox1.Items.Add(GetTAG(FileContent))
                        ElseIf CheckTAG(FileContent) = 2 Then
                            Form1.ListBox1.Items.Add(ID3v2FrameContent(FileContent))
                        Else
                            Form1.ListBox1.Items.Add(IO.Path.GetFileNameWithoutExtension(FileContent))
                        End If
                        Form1.tracks.Add(FileContent)
                        TrackCount += 1
                    Loop
                End Using

            ElseIf LCase(IO.Path.GetExtension(File)) = ".m3u" Or LCase(IO.Path.GetExtension(File)) = ".m3u8" Then

                ' Winamp Play List...
                Using ListFile As New IO.StreamReader(File)
                    Do Until ListFile.EndOfStream
                        FileContent = ListFile.ReadLine()
                        ' Only lines with a drive path such as "C:\..." are kept, so #EXTM3U or
                        ' #EXTINF lines and relative paths are skipped.
                        If FileContent.Contains(":\") Then
                            If CheckTAG(FileContent) = 1 Then
                                Form1.ListBox1.Items.Add(GetTAG(FileContent))
                            ElseIf CheckTAG(FileContent) = 2 Then
                                Form1.ListBox1.Items.Add(ID3v2FrameContent(FileContent))
                            Else
                                Form1.ListBox1.Items.Add(IO.Path.GetFileNameWithoutExtension(FileContent))
                            End If
                            Form1.tracks.Add(FileContent)
                            TrackCount += 1
                        End If
                    Loop
                End Using

            End If

        Next

        If TrackCount > 0 Then
            ' Selects the first newly added item: with 5 items already listed and 3 added, Count
            ' is 8 and index 5 is selected.
            Form1.ListBox1.SetSelected(Form1.ListBox1.Items.Count - TrackCount, True)
        End If

    End Sub
#End Region

#Region "Sets Hotkeys for Play, Previous, Next, Repeat, Random..."
    ''' <summary>
    ''' Each action has its own fixed hotkey ID from 421 to 425, which the unregister calls reuse.
    ''' </summary>
    Sub SetHotkeys()
        Dim KeyConverter As New KeysConverter
        ' Unregistering first lets a repeat call replace the old keys instead of leaving them
        ' active.
        UnregisterHotKey(Form1.Handle, 421)
        UnregisterHotKey(Form1.Handle, 422)
        UnregisterHotKey(Form1.Handle, 423)
        UnregisterHotKey(Form1.Handle, 424)
        UnregisterHotKey(Form1.Handle, 425)
        ' The Win32 return values are ignored, so a key combination already taken elsewhere is not
        ' reported.
        RegisterHotKey(Form1.Handle, 421, Modifier Or &H4000, CInt(KeyConverter.ConvertFromString(sPlay)))
        RegisterHotKey(Form1.Handle, 422, Modifier Or &H4000, CInt(KeyConverter.ConvertFromString(sPrevious)))
        RegisterHotKey(Form1.Handle, 423, Modifier Or &H4000, CInt(KeyConverter.ConvertFromString(sNext)))
        RegisterHotKey(Form1.Handle, 424, Modifier Or &H4000, CInt(KeyConverter.ConvertFromString(sRepeat)))
        RegisterHotKey(Form1.Handle, 425, Modifier Or &H4000, CInt(KeyConverter.ConvertFromString(sRandom)))
    End Sub
#End Region

#Region "Checks, if TAG is present or Not..."
    ' 0 = Not Present
    ' 1 = TAG
    ' 2 = ID3
    Public Function CheckTAG(ByVal f_path As String) As Byte
        ' FileGet reads as many characters as these strings hold, so each read takes exactly three
        ' bytes.
        Dim tagsig As String = New String(ControlChars.NullChar, 3)
        Dim id3v2 As String = New String(ControlChars.NullChar, 3)
        ' A track that was moved or deleted, or a blank playlist line, has no TAG. It is listed by its
        ' name, and reported when it is played.
        If Not IO.File.Exists(f_path) Then Return 0
        FileOpen(42, f_path, OpenMode.Binary, OpenAccess.Read, OpenShare.LockWrite)
        ' A file shorter than 128 bytes cannot hold an ID3v1 block.
        If LOF(42) < 128 Then
            FileClose(42)
            Return 0
        Else
            ' Positions are 1-based, so LOF - 127 is the first of the last 128 bytes: a 1000-byte
            ' file is read from position 873.
            FileGet(42, tagsig, LOF(42) - 127, True)
            FileClose(42)

            ' Reopening puts the read position back at the start, so the first three bytes are
            ' read.
            FileOpen(42, f_path, OpenMode.Binary, OpenAccess.Read, OpenShare.LockWrite)
            FileGet(42, id3v2, , True)
            FileClose(42)
            ' Lowercasing makes the signature match case-insensitive.
            If tagsig.ToLower = "tag" Then
                Return 1
            ElseIf id3v2.ToLower = "id3" Then
                Return 2
            Else
                Return 0
            End If
        End If
    End Function
#End Region

#Region "The MP3 reader..."
    ''' <summary>
    ''' The ID3v1 block starts with "TAG" and then has a 30-byte title and a 30-byte artist, so LOF
    ''' - 124 lands just after "TAG" and the second read continues straight into the artist; the
    ''' result is "artist - title" with null padding removed.
    ''' </summary>
    Public Function GetTAG(ByVal f_path As String) As String
        Dim buffer_song As String = New String(ControlChars.NullChar, 30)
        Dim buffer_artist As String = New String(ControlChars.NullChar, 30)
        FileOpen(42, f_path, OpenMode.Binary, OpenAccess.Read, OpenShare.LockWrite)
        FileGet(42, buffer_song, LOF(42) - 124, False)
        FileGet(42, buffer_artist, , False)
        FileClose(42)
        Dim sb_song As New Text.StringBuilder
        sb_song.Append(buffer_artist) 'artist
        sb_song.Append(" - ")
        sb_song.Append(buffer_song) 'song
        sb_song.Replace(ControlChars.NullChar, "")
        Return sb_song.ToString 'return
    End Function
#End Region

#Region "ID3 TAG attached to the beginning of the file..."
#Region "Reader part..."

    ''' <summary>
    ''' Returns True when str contains any array element as a substring, so an empty array gives
    ''' False.
    ''' </summary>
    Public Function ContainsArray(ByRef arr As Array, ByVal str As String)
        For Each itm In arr
            If str.Contains(CType(itm, String)) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Decodes the whole file as text and takes the characters after the first "TIT2" (title) and
    ''' "TPE1" (artist) until a known frame ID follows.
    ''' </summary>
    Public Function ID3v2FrameContent(ByVal f_path As String) As String
        Dim FramesDescription() As String = {"AENC", "APIC", "COMM", "COMR", "ENCR", "EQUA", "ETCO", _
                                            "GEOB", "GRID", "IPLS", "LINK", "MCDI", "MLLT", "OWNE", _
                                            "PRIV", "PCNT", "POPM", "POSS", "RBUF", "RVAD", "RVRB", _
                                            "SYLT", "SYTC", "TALB", "TBPM", "TCOM", "TCON", "TCOP", _
                                            "TDAT", "TDLY", "TENC", "TEXT", "TFLT", "TIME", "TIT1", _
                                            "TIT2", "TIT3", "TKEY", "TLAN", "TLEN", "TMED", "TOAL", _
                                            "TOFN", "TOLY", "TOPE", "TORY", "TOWN", "TPE1", "TPE2", _
                                            "TPE3", "TPE4", "TPOS", "TPUB", "TRCK", "TRDA", "TRSN", _
                                            "TRSO", "TSIZ", "TSRC", "TSSE", "TYER", "TXXX", "UFID", _
                                            "USER", "USLT", "WCOM", "WCOP", "WOAF", "WOAR", "WOAS", _
                                            "WORS", "WPAY", "WPUB", "WXXX", "Info"} ' This number 75 includes "Info" frame
        Dim FileCont As String = ""
        Using Mp3f As New IO.StreamReader(f_path)
            FileCont = Mp3f.ReadToEnd
        End Using

        ' Both frames are needed; if either is missing, the file name is used instead.
        If FileCont.Contains("TIT2") = False Or FileCont.Contains("TPE1") = False Then
            Return IO.Path.GetFileNameWithoutExtension(f_path)
        End If

        ' In ID3v2.3 the four-character frame ID is followed by six bytes of size and flags and
        ' then a text-encoding byte, which together make the 7 skipped positions.
        Dim ForLoop As Integer = 7 ' Skip 7 Bytes; iterate 256 Bytes (256 avoids the next frame)
        ' Adding 4 moves past the frame ID itself, so the offset counts from the header that
        ' follows it.
        Dim strIndexTIT2 As Integer = FileCont.IndexOf("TIT2") + 4
        Dim strIndexTPE1 As Integer = FileCont.IndexOf("TPE1") + 4
        Dim sb1 As New Text.StringBuilder
        Dim sb2 As New Text.StringBuilder
        Dim sb3 As New Text.StringBuilder

        ' The text grows one character at a time until it ends in some frame ID, which marks the
        ' start of the next frame.
        Do While ContainsArray(FramesDescription, sb1.ToString) = False And ForLoop < 256
            sb1.Append(FileCont(strIndexTIT2 + ForLoop))
            ForLoop += 1
        Loop
        ' No frame ID was found within the limit, so the text is not trusted and the file name is
        ' returned.
        If ForLoop = 256 Then
            Return IO.Path.GetFileNameWithoutExtension(f_path)
        End If
        ' Removes the four characters of the next frame's ID that ended the loop.
        sb1.Remove(sb1.Length - 4, 4)

        ' Resets the offset so the artist is read with the same layout as the title.
        ForLoop = 7
        Do While ContainsArray(FramesDescription, sb2.ToString) = False And ForLoop < 256
            sb2.Append(FileCont(strIndexTPE1 + ForLoop))
            ForLoop += 1
        Loop
        If ForLoop = 256 Then
            Return IO.Path.GetFileNameWithoutExtension(f_path)
        End If
        sb2.Remove(sb2.Length - 4, 4)

        sb3.Append(sb2) 'artist
        sb3.Append(" - ")
        sb3.Append(sb1) 'song
        ' Removes null bytes left in the collected text by header bytes and padding.
        sb3.Replace(ControlChars.NullChar, "")
        sb3.Replace("�", "") ' For some reason the sting contains � character when failes
        ' Returns the same "artist - title" form as GetTAG, so list items look alike whichever tag
        ' was read.
        Return sb3.ToString
    End Function

#End Region
#End Region

End Module
