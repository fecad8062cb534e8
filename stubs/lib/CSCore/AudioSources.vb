' Stand-in for CSCore (audio library, not served here): the audio source interfaces IAudioSource,
' ISampleSource and IWaveSource, WaveFormat, and the extension methods 005 calls (ToWaveSource,
' ToSampleSource, GetPosition, SetPosition, GetLength). Only the members 005 uses.
Imports System.Runtime.CompilerServices

Namespace CSCore

    Public Interface IAudioSource
        Inherits IDisposable
        ReadOnly Property CanSeek As Boolean
        ReadOnly Property WaveFormat As WaveFormat
        ''' <summary>Position in elements: samples for an ISampleSource, bytes for an IWaveSource.</summary>
        Property Position As Long
        ReadOnly Property Length As Long
    End Interface

    Public Interface ISampleSource
        Inherits IAudioSource
        Function Read(buffer As Single(), offset As Integer, count As Integer) As Integer
    End Interface

    Public Interface IWaveSource
        Inherits IAudioSource
        Function Read(buffer As Byte(), offset As Integer, count As Integer) As Integer
    End Interface

    ''' <summary>
    ''' Holds only the rate, bits and channels, with no encoding, and its constructor and these
    ''' three members are Friend. CSCore's WaveFormat is public and also carries the encoding tag.
    ''' </summary>
    Public Class WaveFormat
        Friend ReadOnly Property SampleRate As Integer
        Friend ReadOnly Property BitsPerSample As Integer
        Friend ReadOnly Property Channels As Integer

        Friend Sub New(sampleRate As Integer, bits As Integer, channels As Integer)
            Me.SampleRate = sampleRate
            Me.BitsPerSample = bits
            Me.Channels = channels
        End Sub

        Friend ReadOnly Property BlockAlign As Integer
            Get
                Return Channels * BitsPerSample \ 8
            End Get
        End Property

        Public ReadOnly Property BytesPerSecond As Integer
            Get
                Return SampleRate * BlockAlign
            End Get
        End Property
    End Class

    Public Module Extensions

        ''' <summary>32-bit IEEE float wave source over a sample source.</summary>
        <Extension>
        Public Function ToWaveSource(source As ISampleSource) As IWaveSource
            Return New SampleToIeeeFloat32(source)
        End Function

        <Extension>
        Public Function ToSampleSource(source As IWaveSource) As ISampleSource
            ' Only unwraps a SampleToIeeeFloat32 made by ToWaveSource and returns its inner
            ' source, whereas CSCore's ToSampleSource converts any PCM or IEEE-float wave source.
            Dim f = TryCast(source, SampleToIeeeFloat32)
            If f Is Nothing Then Throw New NotSupportedException("ToSampleSource: only the wave sources of this stand-in are supported.")
            Return f.Source
        End Function

        <Extension>
        Public Function GetPosition(source As IWaveSource) As TimeSpan
            Return TimeSpan.FromSeconds(source.Position / source.WaveFormat.BytesPerSecond)
        End Function

        <Extension>
        Public Sub SetPosition(source As IWaveSource, position As TimeSpan)
            Dim bytePos = CLng(position.TotalSeconds * source.WaveFormat.BytesPerSecond)
            source.Position = bytePos - bytePos Mod source.WaveFormat.BlockAlign
        End Sub

        <Extension>
        Public Function GetLength(source As IWaveSource) As TimeSpan
            Return TimeSpan.FromSeconds(source.Length / source.WaveFormat.BytesPerSecond)
        End Function
    End Module

    ''' <summary>Turns float samples into the bytes of a 32-bit IEEE float wave.</summary>
    Friend Class SampleToIeeeFloat32
        Implements IWaveSource

        Friend ReadOnly Property Source As ISampleSource
        Private m_buffer As Single() = New Single(-1) {}
        Private ReadOnly m_format As WaveFormat

        Friend Sub New(source As ISampleSource)
            Me.Source = source
            m_format = New WaveFormat(source.WaveFormat.SampleRate, 32, source.WaveFormat.Channels)
        End Sub

        Public ReadOnly Property CanSeek As Boolean Implements IAudioSource.CanSeek
            Get
                Return Source.CanSeek
            End Get
        End Property

        Public ReadOnly Property WaveFormat As WaveFormat Implements IAudioSource.WaveFormat
            Get
                Return m_format
            End Get
        End Property

        Public Property Position As Long Implements IAudioSource.Position
            Get
                Return Source.Position * 4
            End Get
            Set(value As Long)
                Source.Position = value \ 4
            End Set
        End Property

        Public ReadOnly Property Length As Long Implements IAudioSource.Length
            Get
                Return Source.Length * 4
            End Get
        End Property

        Public Function Read(buffer() As Byte, offset As Integer, count As Integer) As Integer Implements IWaveSource.Read
            Dim samples = count \ 4
            If m_buffer.Length < samples Then m_buffer = New Single(samples - 1) {}
            Dim n = Source.Read(m_buffer, 0, samples)
            System.Buffer.BlockCopy(m_buffer, 0, buffer, offset, n * 4)
            Return n * 4
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Source.Dispose()
        End Sub
    End Class

End Namespace
