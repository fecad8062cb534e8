' Stand-in for CSCore.Codecs.CodecFactory (not served here). Decodes for real: WAV and AIFF through
' the served NAudio 1.10.0 (managed readers), MPEG audio (MP3/MP2) through the served managed NLayer
' decoder, from a file or from an http(s) stream. Other formats (AAC, WMA, ...) need Windows Media
' Foundation in CSCore and are not supported here.
Imports System.IO
Imports System.Net

Namespace CSCore.Codecs

    Public Class CodecFactory
        Public Shared ReadOnly Property Instance As New CodecFactory

        Private Sub New()
        End Sub

        Public Function GetCodec(filename As String) As IWaveSource
            If Not File.Exists(filename) Then Throw New FileNotFoundException("File not found.", filename)
            ' Every decoder here is wrapped as 32-bit IEEE float. CSCore's codecs give the file's
            ' own format, so a 16-bit PCM WAV reads as 16-bit PCM there.
            Select Case Path.GetExtension(filename).ToLowerInvariant()
                Case ".wav", ".wave"
                    Return New SampleToIeeeFloat32(New NAudioSampleSource(New NAudio.Wave.WaveFileReader(filename)))
                Case ".aif", ".aiff", ".aifc"
                    Return New SampleToIeeeFloat32(New NAudioSampleSource(New NAudio.Wave.AiffFileReader(filename)))
                Case ".mp3", ".mp2", ".mp1", ".mpga", ".mpeg"
                    Return New SampleToIeeeFloat32(New MpegSampleSource(Function() New NLayer.MpegFile(filename)))
                Case Else
                    Throw New NotSupportedException($"CodecFactory: no decoder for ""{Path.GetExtension(filename)}"" here.")
            End Select
        End Function

        Public Function GetCodec(uri As Uri) As IWaveSource
            If uri.IsFile Then Return GetCodec(uri.LocalPath)
            Dim req = WebRequest.Create(uri)
            Dim resp = req.GetResponse()
            Dim stream = resp.GetResponseStream()
            Dim type = If(resp.ContentType, "").ToLowerInvariant()
            If type.Contains("wav") Then
                ' The WAV reader seeks, so a WAV stream is read whole first.
                Dim ms As New MemoryStream
                stream.CopyTo(ms)
                resp.Close()
                ms.Position = 0
                Return New SampleToIeeeFloat32(New NAudioSampleSource(New NAudio.Wave.WaveFileReader(ms)))
            End If
            Dim mpeg As New NLayer.MpegFile(New CountingStream(stream))
            Return New SampleToIeeeFloat32(New MpegSampleSource(Function() mpeg, resp, canSeek:=False))
        End Function
    End Class

    ''' <summary>Float samples from an NAudio wave stream; Position and Length count samples.</summary>
    Friend Class NAudioSampleSource
        Implements ISampleSource

        Private ReadOnly m_stream As NAudio.Wave.WaveStream
        Private ReadOnly m_provider As NAudio.Wave.ISampleProvider
        Private ReadOnly m_format As WaveFormat
        Private ReadOnly m_bytesPerSample As Integer

        Friend Sub New(stream As NAudio.Wave.WaveStream)
            m_stream = stream
            m_provider = NAudio.Wave.WaveExtensionMethods.ToSampleProvider(stream)
            m_format = New WaveFormat(stream.WaveFormat.SampleRate, 32, stream.WaveFormat.Channels)
            m_bytesPerSample = stream.WaveFormat.BlockAlign \ stream.WaveFormat.Channels
        End Sub

        Public Function Read(buffer() As Single, offset As Integer, count As Integer) As Integer Implements ISampleSource.Read
            Return m_provider.Read(buffer, offset, count - count Mod m_format.Channels)
        End Function

        Public ReadOnly Property CanSeek As Boolean Implements IAudioSource.CanSeek
            Get
                Return m_stream.CanSeek
            End Get
        End Property

        Public ReadOnly Property WaveFormat As WaveFormat Implements IAudioSource.WaveFormat
            Get
                Return m_format
            End Get
        End Property

        Public Property Position As Long Implements IAudioSource.Position
            Get
                Return m_stream.Position \ m_bytesPerSample
            End Get
            Set(value As Long)
                value -= value Mod m_format.Channels
                m_stream.Position = value * m_bytesPerSample
            End Set
        End Property

        Public ReadOnly Property Length As Long Implements IAudioSource.Length
            Get
                Return m_stream.Length \ m_bytesPerSample
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            m_stream.Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' Float samples from the NLayer MPEG decoder (whose Position and Length count float bytes).
    ''' NLayer seeks reliably only on a freshly opened file, so each seek reopens the file.
    ''' </summary>
    Friend Class MpegSampleSource
        Implements ISampleSource

        Private ReadOnly m_open As Func(Of NLayer.MpegFile)
        Private ReadOnly m_owner As IDisposable
        Private ReadOnly m_canSeek As Boolean
        Private ReadOnly m_format As WaveFormat
        Private ReadOnly m_length As Long
        Private m_mpeg As NLayer.MpegFile

        Friend Sub New(open As Func(Of NLayer.MpegFile), Optional owner As IDisposable = Nothing, Optional canSeek As Boolean = True)
            m_open = open
            m_owner = owner
            m_canSeek = canSeek
            m_mpeg = open()
            m_format = New WaveFormat(m_mpeg.SampleRate, 32, m_mpeg.Channels)
            If canSeek Then m_length = m_mpeg.Length \ 4
        End Sub

        Public Function Read(buffer() As Single, offset As Integer, count As Integer) As Integer Implements ISampleSource.Read
            Return m_mpeg.ReadSamples(buffer, offset, count - count Mod m_format.Channels)
        End Function

        Public ReadOnly Property CanSeek As Boolean Implements IAudioSource.CanSeek
            Get
                Return m_canSeek
            End Get
        End Property

        Public ReadOnly Property WaveFormat As WaveFormat Implements IAudioSource.WaveFormat
            Get
                Return m_format
            End Get
        End Property

        Public Property Position As Long Implements IAudioSource.Position
            Get
                Return m_mpeg.Position \ 4
            End Get
            Set(value As Long)
                If Not m_canSeek Then Throw New NotSupportedException("The stream cannot seek.")
                value = Math.Max(0, Math.Min(value - value Mod m_format.Channels, m_length))
                Dim fresh = m_open()
                fresh.Position = value * 4
                Dim old = m_mpeg
                m_mpeg = fresh
                old.Dispose()
            End Set
        End Property

        Public ReadOnly Property Length As Long Implements IAudioSource.Length
            Get
                Return m_length
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            m_mpeg.Dispose()
            m_owner?.Dispose()
        End Sub
    End Class

End Namespace

Namespace CSCore.Codecs

    ''' <summary>A forward-only network stream that reports how many bytes were read as its Position (NLayer asks for it).</summary>
    Friend Class CountingStream
        Inherits IO.Stream

        Private ReadOnly m_inner As IO.Stream
        Private m_position As Long

        Friend Sub New(inner As IO.Stream)
            m_inner = inner
        End Sub

        Public Overrides Function Read(buffer() As Byte, offset As Integer, count As Integer) As Integer
            Dim n = m_inner.Read(buffer, offset, count)
            m_position += n
            Return n
        End Function

        Public Overrides ReadOnly Property CanRead As Boolean = True
        Public Overrides ReadOnly Property CanSeek As Boolean = False
        Public Overrides ReadOnly Property CanWrite As Boolean = False

        Public Overrides ReadOnly Property Length As Long
            Get
                Throw New NotSupportedException()
            End Get
        End Property

        Public Overrides Property Position As Long
            Get
                Return m_position
            End Get
            Set(value As Long)
                Throw New NotSupportedException()
            End Set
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
            If disposing Then m_inner.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
