' Stand-in for NAudio.WinMM's AcmMp3FrameDecompressor, which decodes MP3 frames with Windows' ACM
' codec. This one decodes each frame with NLayer's MpegFrameDecoder into 32-bit float samples.
Imports NLayer

Namespace NAudio.Wave

    Public Class AcmMp3FrameDecompressor
        Implements IMp3FrameDecompressor

        Private ReadOnly decoder As New MpegFrameDecoder()

        Public Sub New(sourceFormat As WaveFormat)
            ' Unlike NAudio's ACM decompressor, which outputs 16-bit PCM, this stub outputs float,
            ' so each sample takes 4 bytes.
            OutputFormat = WaveFormat.CreateIeeeFloatWaveFormat(sourceFormat.SampleRate, sourceFormat.Channels)
        End Sub

        Public ReadOnly Property OutputFormat As WaveFormat Implements IMp3FrameDecompressor.OutputFormat

        Public Function DecompressFrame(frame As Mp3Frame, dest() As Byte, destOffset As Integer) As Integer Implements IMp3FrameDecompressor.DecompressFrame
            Return decoder.DecodeFrame(New NLayerFrame(frame), dest, destOffset)
        End Function

        Public Sub Reset() Implements IMp3FrameDecompressor.Reset
            decoder.Reset()
        End Sub

        ''' <summary>
        ''' Empty in this stub, unlike NAudio's, which frees its ACM stream here.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

    ''' <summary>
    ''' Shows an NAudio Mp3Frame to NLayer's decoder, which reads the frame's bits after its header.
    ''' </summary>
    Friend Class NLayerFrame
        Implements IMpegFrame

        Private ReadOnly frame As Mp3Frame
        Private bitPosition As Integer

        Public Sub New(frame As Mp3Frame)
            Me.frame = frame
            Reset()
        End Sub

        Public Sub Reset() Implements IMpegFrame.Reset
            ' The data follows the 4-byte header and the 2-byte CRC, when there is one.
            bitPosition = If(frame.CrcPresent, 48, 32)
        End Sub

        Public Function ReadBits(bitCount As Integer) As Integer Implements IMpegFrame.ReadBits
            Dim value As Integer = 0
            For i As Integer = 1 To bitCount
                Dim index As Integer = bitPosition >> 3
                Dim bit As Integer = 0
                If index < frame.RawData.Length Then bit = (frame.RawData(index) >> (7 - (bitPosition And 7))) And 1
                value = (value << 1) Or bit
                bitPosition += 1
            Next
            Return value
        End Function

        Public ReadOnly Property SampleRate As Integer Implements IMpegFrame.SampleRate
            Get
                Return frame.SampleRate
            End Get
        End Property

        Public ReadOnly Property SampleRateIndex As Integer Implements IMpegFrame.SampleRateIndex
            Get
                Return (frame.RawData(2) >> 2) And 3
            End Get
        End Property

        Public ReadOnly Property FrameLength As Integer Implements IMpegFrame.FrameLength
            Get
                Return frame.FrameLength
            End Get
        End Property

        Public ReadOnly Property BitRate As Integer Implements IMpegFrame.BitRate
            Get
                Return frame.BitRate
            End Get
        End Property

        Public ReadOnly Property BitRateIndex As Integer Implements IMpegFrame.BitRateIndex
            Get
                Return frame.BitRateIndex
            End Get
        End Property

        Public ReadOnly Property Version As NLayer.MpegVersion Implements IMpegFrame.Version
            Get
                Select Case frame.MpegVersion
                    Case MpegVersion.Version1
                        Return NLayer.MpegVersion.Version1
                    Case MpegVersion.Version2
                        Return NLayer.MpegVersion.Version2
                    Case Else
                        Return NLayer.MpegVersion.Version25
                End Select
            End Get
        End Property

        Public ReadOnly Property Layer As NLayer.MpegLayer Implements IMpegFrame.Layer
            Get
                ' NAudio numbers the layers as the header does: 3 is Layer 1 and 1 is Layer 3.
                Return CType(4 - frame.MpegLayer, NLayer.MpegLayer)
            End Get
        End Property

        Public ReadOnly Property ChannelMode As MpegChannelMode Implements IMpegFrame.ChannelMode
            Get
                Return CType(frame.ChannelMode, MpegChannelMode)
            End Get
        End Property

        Public ReadOnly Property ChannelModeExtension As Integer Implements IMpegFrame.ChannelModeExtension
            Get
                Return frame.ChannelExtension
            End Get
        End Property

        Public ReadOnly Property SampleCount As Integer Implements IMpegFrame.SampleCount
            Get
                Return frame.SampleCount
            End Get
        End Property

        Public ReadOnly Property HasCrc As Boolean Implements IMpegFrame.HasCrc
            Get
                Return frame.CrcPresent
            End Get
        End Property

        Public ReadOnly Property IsCopyrighted As Boolean Implements IMpegFrame.IsCopyrighted
            Get
                Return frame.Copyright
            End Get
        End Property

        Public ReadOnly Property IsCorrupted As Boolean Implements IMpegFrame.IsCorrupted
            Get
                Return False
            End Get
        End Property

    End Class

End Namespace
