' Stand-in for NAudio.WinMM's WaveOutEvent, the waveOut output device. There is no sound card
' here: Play reads the provider on a background thread at the pace of real time and discards
' what it reads.
Imports System.Threading

Namespace NAudio.Wave

    Public Class WaveOutEvent
        Implements IWavePlayer, IWavePosition

        Private provider As IWaveProvider
        ''' <summary>
        ''' The thread that plays now. Pause and Stop clear it, and a thread that is no longer this
        ''' one ends.
        ''' </summary>
        Private playThread As Thread
        Private state As PlaybackState = PlaybackState.Stopped
        Private bytesPlayed As Long

        Public Event PlaybackStopped As EventHandler(Of StoppedEventArgs) Implements IWavePlayer.PlaybackStopped

        Public Property Volume As Single = 1 Implements IWavePlayer.Volume

        Public ReadOnly Property PlaybackState As PlaybackState Implements IWavePlayer.PlaybackState
            Get
                Return state
            End Get
        End Property

        Public ReadOnly Property OutputWaveFormat As WaveFormat Implements IWavePlayer.OutputWaveFormat, IWavePosition.OutputWaveFormat
            Get
                Return provider.WaveFormat
            End Get
        End Property

        Public Sub Init(waveProvider As IWaveProvider) Implements IWavePlayer.Init
            provider = waveProvider
        End Sub

        Public Sub Play() Implements IWavePlayer.Play
            If state = PlaybackState.Playing Then Return
            state = PlaybackState.Playing
            playThread = New Thread(AddressOf PlayLoop) With {.IsBackground = True}
            playThread.Start()
        End Sub

        Public Sub Pause() Implements IWavePlayer.Pause
            If state <> PlaybackState.Playing Then Return
            state = PlaybackState.Paused
            playThread = Nothing
        End Sub

        Public Sub [Stop]() Implements IWavePlayer.Stop
            state = PlaybackState.Stopped
            playThread = Nothing
        End Sub

        ''' <summary>
        ''' Bytes read from the provider since Init, as the sound card would have played them.
        ''' </summary>
        Public Function GetPosition() As Long Implements IWavePosition.GetPosition
            Return bytesPlayed
        End Function

        Private Sub PlayLoop()
            Dim format As WaveFormat = provider.WaveFormat
            Dim size As Integer = format.AverageBytesPerSecond \ 10
            Dim buffer(size - size Mod format.BlockAlign - 1) As Byte
            Dim clock As Stopwatch = Stopwatch.StartNew()
            Dim played As Long = 0
            Dim failure As Exception = Nothing
            Try
                Do While playThread Is Thread.CurrentThread
                    Dim count As Integer = provider.Read(buffer, 0, buffer.Length)
                    If count = 0 Then Exit Do
                    played += count
                    bytesPlayed += count
                    ' Waits until what was read so far would have been heard.
                    Dim wait As Long = played * 1000 \ format.AverageBytesPerSecond - clock.ElapsedMilliseconds
                    If wait > 0 Then Thread.Sleep(CInt(wait))
                Loop
            Catch ex As Exception
                ' The stream was closed or failed under the device: that ends this playback only.
                failure = ex
            End Try
            If playThread Is Thread.CurrentThread Then
                playThread = Nothing
                state = PlaybackState.Stopped
            End If
            If state = PlaybackState.Stopped Then RaiseEvent PlaybackStopped(Me, New StoppedEventArgs(failure))
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            [Stop]()
        End Sub

    End Class

End Namespace
