Imports NAudio.Wave

''' <summary>
''' Radio Stream window. A station never ends and can't be sought, so its MP3 stream is decoded
''' frame by frame as it arrives, on a background thread, into a buffer that the device plays.
''' </summary>
Public Class Form2

    Dim waveOutDevice As IWavePlayer
    Dim webrequest As Net.WebRequest
    ''' <summary>
    ''' The buffer of the stream playing now. Stop clears it, which ends the thread that fills it.
    ''' </summary>
    Dim bufferedProvider As BufferedWaveProvider

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Play while playing switches to the URL in the box.
        StopStream()
        Try
            webrequest = Net.WebRequest.Create(TextBox1.Text)
            Dim stream As New ReadFullyStream(webrequest.GetResponse().GetResponseStream())
            Dim frame As Mp3Frame = Mp3Frame.LoadFromStream(stream)
            If frame Is Nothing Then Throw New IO.InvalidDataException("Not an MP3 stream")
            ' The first frame tells the format of the whole stream.
            Dim decompressor As IMp3FrameDecompressor = New AcmMp3FrameDecompressor(New Mp3WaveFormat(frame.SampleRate, If(frame.ChannelMode = ChannelMode.Mono, 1, 2), frame.FrameLength, frame.BitRate))
            Dim provider As New BufferedWaveProvider(decompressor.OutputFormat)
            bufferedProvider = provider
            Dim reader As New Threading.Thread(Sub() ReadStream(stream, frame, decompressor, provider))
            reader.IsBackground = True
            reader.Start()
            waveOutDevice = New WaveOutEvent()
            waveOutDevice.Init(provider)
            waveOutDevice.Play()
        Catch ex As Exception
            ' An empty URL, no such host, nothing listening or not an MP3 stream.
            StopStream()
            MsgBox("Impossible to play this radio stream, please check its URL!", MsgBoxStyle.Critical, "Error")
        End Try
    End Sub

    Private Sub ReadStream(stream As IO.Stream, frame As Mp3Frame, decompressor As IMp3FrameDecompressor, provider As BufferedWaveProvider)
        ' One frame decodes to at most 1152 samples of 2 channels, 4 bytes each.
        Dim buffer(1152 * 2 * 4 - 1) As Byte
        Try
            Do Until frame Is Nothing Or Not provider Is bufferedProvider
                provider.AddSamples(buffer, 0, decompressor.DecompressFrame(frame, buffer, 0))
                ' The station sends faster than it is heard, so a few seconds are kept ahead.
                Do While provider.BufferedDuration.TotalSeconds > 3 And provider Is bufferedProvider
                    Threading.Thread.Sleep(100)
                Loop
                frame = Mp3Frame.LoadFromStream(stream)
            Loop
        Catch ex As Exception
            ' Stop closed the connection under this thread.
        End Try
        stream.Close()
        decompressor.Dispose()
    End Sub

    Private Sub StopStream()
        bufferedProvider = Nothing
        If Not waveOutDevice Is Nothing Then waveOutDevice.Dispose()
        waveOutDevice = Nothing
        ' Aborting closes the connection, and a read waiting on it ends.
        If Not webrequest Is Nothing Then webrequest.Abort()
        webrequest = Nothing
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        StopStream()
    End Sub

    Private Sub Form2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        StopStream()
    End Sub

End Class

''' <summary>
''' Mp3Frame.LoadFromStream needs every byte it asks for from one Read, and asks for the Position.
''' A network stream gives what has arrived and has no Position, so this reads until it has all.
''' </summary>
Friend Class ReadFullyStream
    Inherits IO.Stream

    Private ReadOnly source As IO.Stream
    Private bytesRead As Long

    Public Sub New(source As IO.Stream)
        Me.source = source
    End Sub

    Public Overrides Function Read(buffer() As Byte, offset As Integer, count As Integer) As Integer
        Dim total As Integer = 0
        Do While total < count
            Dim n As Integer = source.Read(buffer, offset + total, count - total)
            If n = 0 Then Exit Do
            total += n
        Loop
        bytesRead += total
        Return total
    End Function

    Public Overrides Property Position As Long
        Get
            Return bytesRead
        End Get
        Set(value As Long)
            Throw New NotSupportedException()
        End Set
    End Property

    Public Overrides ReadOnly Property CanRead As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property CanSeek As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property CanWrite As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property Length As Long
        Get
            Throw New NotSupportedException()
        End Get
    End Property

    Public Overrides Sub Flush()
    End Sub

    Public Overrides Function Seek(offset As Long, origin As IO.SeekOrigin) As Long
        Throw New NotSupportedException()
    End Function

    Public Overrides Sub SetLength(value As Long)
        Throw New NotSupportedException()
    End Sub

    Public Overrides Sub Write(buffer() As Byte, offset As Integer, count As Integer)
        Throw New NotSupportedException()
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then source.Dispose()
        MyBase.Dispose(disposing)
    End Sub

End Class
