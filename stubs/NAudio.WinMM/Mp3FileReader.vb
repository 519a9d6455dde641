' Stand-in for NAudio.WinMM's Mp3FileReader: NAudio.Core's Mp3FileReaderBase with the stand-in
' AcmMp3FrameDecompressor, which decodes with NLayer rather than Windows' ACM codec.
Namespace NAudio.Wave

    Public Class Mp3FileReader
        Inherits Mp3FileReaderBase

        ''' <summary>
        ''' Throws when the file holds no MP3 frames.
        ''' </summary>
        Public Sub New(mp3FileName As String)
            MyBase.New(IO.File.OpenRead(mp3FileName), Function(format) New AcmMp3FrameDecompressor(format), True)
        End Sub

    End Class

End Namespace
