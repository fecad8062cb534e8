' Stand-in for Windows' ACM MP3 decoder (Msacm32.dll), the frame decompressor NAudio's Mp3FileReader
' takes by default, which Mono lacks. Decodes each MP3 frame with the served managed NLayer decoder
' into 16-bit PCM at the MP3's sample rate and channel count, as the ACM decoder gives it.
' Use: New Mp3FileReader(file, Function(f) New Msacm32.Mp3FrameDecompressor(f))
Imports NAudio.Wave

Namespace Msacm32

    Public Class Mp3FrameDecompressor
        Implements IMp3FrameDecompressor

        Private ReadOnly m_decoder As New NLayer.MpegFrameDecoder()
        Private ReadOnly m_frame As New Frame()
        Private ReadOnly m_samples(1152 * 2 - 1) As Single

        Public ReadOnly Property OutputFormat As WaveFormat Implements IMp3FrameDecompressor.OutputFormat

        Public Sub New(mp3Format As WaveFormat)
            OutputFormat = New WaveFormat(mp3Format.SampleRate, 16, mp3Format.Channels)
        End Sub

        Public Function DecompressFrame(frame As Mp3Frame, dest() As Byte, destOffset As Integer) As Integer Implements IMp3FrameDecompressor.DecompressFrame
            m_frame.Mp3 = frame
            m_frame.Reset()
            Dim n = m_decoder.DecodeFrame(m_frame, m_samples, 0)
            For i = 0 To n - 1
                Dim s = CShort(Math.Max(-1.0F, Math.Min(1.0F, m_samples(i))) * Short.MaxValue)
                dest(destOffset + 2 * i) = CByte(s And &HFF)
                dest(destOffset + 2 * i + 1) = CByte((s >> 8) And &HFF)
            Next
            Return n * 2
        End Function

        Public Sub Reset() Implements IMp3FrameDecompressor.Reset
            m_decoder.Reset()
        End Sub

        ''' <summary>
        ''' This stub releases nothing here, while NAudio's ACM frame decompressor disposes its ACM
        ''' conversion stream.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        ''' <summary>NAudio's frame as NLayer reads it: header fields, then the bits after header and CRC.</summary>
        Private Class Frame
            Implements NLayer.IMpegFrame

            Friend Mp3 As Mp3Frame
            Private m_bit As Integer

            Public ReadOnly Property SampleRate As Integer Implements NLayer.IMpegFrame.SampleRate
                Get
                    Return Mp3.SampleRate
                End Get
            End Property

            Public ReadOnly Property SampleRateIndex As Integer Implements NLayer.IMpegFrame.SampleRateIndex
                Get
                    Return (Mp3.RawData(2) >> 2) And 3
                End Get
            End Property

            Public ReadOnly Property FrameLength As Integer Implements NLayer.IMpegFrame.FrameLength
                Get
                    Return Mp3.FrameLength
                End Get
            End Property

            Public ReadOnly Property BitRate As Integer Implements NLayer.IMpegFrame.BitRate
                Get
                    Return Mp3.BitRate
                End Get
            End Property

            Public ReadOnly Property Version As NLayer.MpegVersion Implements NLayer.IMpegFrame.Version
                Get
                    Select Case Mp3.MpegVersion
                        Case MpegVersion.Version1 : Return NLayer.MpegVersion.Version1
                        Case MpegVersion.Version2 : Return NLayer.MpegVersion.Version2
                        Case MpegVersion.Version25 : Return NLayer.MpegVersion.Version25
                    End Select
                    Return NLayer.MpegVersion.Unknown
                End Get
            End Property

            Public ReadOnly Property Layer As NLayer.MpegLayer Implements NLayer.IMpegFrame.Layer
                Get
                    ' NAudio counts the header's layer bits (Layer3 = 1 ... Layer1 = 3), NLayer the layer.
                    Return If(Mp3.MpegLayer = MpegLayer.Reserved, NLayer.MpegLayer.Unknown, CType(4 - Mp3.MpegLayer, NLayer.MpegLayer))
                End Get
            End Property

            Public ReadOnly Property ChannelMode As NLayer.MpegChannelMode Implements NLayer.IMpegFrame.ChannelMode
                Get
                    Return CType(Mp3.ChannelMode, NLayer.MpegChannelMode)
                End Get
            End Property

            Public ReadOnly Property ChannelModeExtension As Integer Implements NLayer.IMpegFrame.ChannelModeExtension
                Get
                    Return Mp3.ChannelExtension
                End Get
            End Property

            Public ReadOnly Property SampleCount As Integer Implements NLayer.IMpegFrame.SampleCount
                Get
                    Return Mp3.SampleCount
                End Get
            End Property

            Public ReadOnly Property BitRateIndex As Integer Implements NLayer.IMpegFrame.BitRateIndex
                Get
                    Return Mp3.BitRateIndex
                End Get
            End Property

            Public ReadOnly Property IsCopyrighted As Boolean Implements NLayer.IMpegFrame.IsCopyrighted
                Get
                    Return Mp3.Copyright
                End Get
            End Property

            Public ReadOnly Property HasCrc As Boolean Implements NLayer.IMpegFrame.HasCrc
                Get
                    Return Mp3.CrcPresent
                End Get
            End Property

            Public ReadOnly Property IsCorrupted As Boolean Implements NLayer.IMpegFrame.IsCorrupted
                Get
                    Return False
                End Get
            End Property

            Public Sub Reset() Implements NLayer.IMpegFrame.Reset
                m_bit = If(Mp3.CrcPresent, 48, 32)
            End Sub

            Public Function ReadBits(bitCount As Integer) As Integer Implements NLayer.IMpegFrame.ReadBits
                Dim value = 0
                For i = 1 To bitCount
                    Dim b = m_bit >> 3
                    If b >= Mp3.RawData.Length Then Return 0
                    value = (value << 1) Or ((Mp3.RawData(b) >> (7 - (m_bit And 7))) And 1)
                    m_bit += 1
                Next
                Return value
            End Function
        End Class
    End Class

End Namespace
