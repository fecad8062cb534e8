' Stand-in for CSCore.Streams.Effects.Equalizer (not served here): a 10-band peaking equalizer
' (31 Hz .. 16 kHz) over a sample source, filtering for real with NAudio's BiQuadFilter.
Imports NAudio.Dsp

Namespace CSCore.Streams.Effects

    Public Class EqualizerFilter
        Private ReadOnly m_sampleRate As Integer
        Private ReadOnly m_frequency As Double
        Private ReadOnly m_bandWidth As Double
        Private m_gainDB As Double
        Friend Filters As BiQuadFilter()

        Friend Sub New(sampleRate As Integer, channels As Integer, frequency As Double, bandWidth As Double)
            m_sampleRate = sampleRate
            m_frequency = frequency
            m_bandWidth = bandWidth
            Filters = New BiQuadFilter(channels - 1) {}
            Rebuild()
        End Sub

        ''' <summary>Gain of the band in dB.</summary>
        Public Property AverageGainDB As Double
            Get
                Return m_gainDB
            End Get
            Set(value As Double)
                m_gainDB = value
                Rebuild()
            End Set
        End Property

        ''' <summary>A band at or above the Nyquist frequency or at 0 dB is not applied.</summary>
        Friend ReadOnly Property IsActive As Boolean
            Get
                Return m_gainDB <> 0 AndAlso m_frequency < m_sampleRate / 2
            End Get
        End Property

        Private Sub Rebuild()
            If m_frequency >= m_sampleRate / 2 Then Return
            Dim newFilters = New BiQuadFilter(Filters.Length - 1) {}
            For c = 0 To newFilters.Length - 1
                ' NAudio's PeakingEQ takes a Q as its third argument, so the band width is passed
                ' on to NAudio as that Q.
                newFilters(c) = BiQuadFilter.PeakingEQ(m_sampleRate, CSng(m_frequency), CSng(m_bandWidth), CSng(m_gainDB))
            Next
            Filters = newFilters
        End Sub
    End Class

    Public Class Equalizer
        Implements ISampleSource

        Private ReadOnly m_source As ISampleSource
        Private ReadOnly m_filters As New List(Of EqualizerFilter)

        Private Sub New(source As ISampleSource)
            m_source = source
        End Sub

        Public Shared Function Create10BandEqualizer(source As ISampleSource) As Equalizer
            Dim eq As New Equalizer(source)
            Dim fmt = source.WaveFormat
            For Each f In {31, 62, 125, 250, 500, 1000, 2000, 4000, 8000, 16000}
                eq.m_filters.Add(New EqualizerFilter(fmt.SampleRate, fmt.Channels, f, 1.4))
            Next
            Return eq
        End Function

        Public ReadOnly Property SampleFilters As IList(Of EqualizerFilter)
            Get
                Return m_filters
            End Get
        End Property

        Public Function Read(buffer() As Single, offset As Integer, count As Integer) As Integer Implements ISampleSource.Read
            Dim n = m_source.Read(buffer, offset, count)
            Dim channels = m_source.WaveFormat.Channels
            For Each band In m_filters
                If Not band.IsActive Then Continue For
                Dim filters = band.Filters
                For i = 0 To n - 1
                    buffer(offset + i) = filters(i Mod channels).Transform(buffer(offset + i))
                Next
            Next
            Return n
        End Function

        Public ReadOnly Property CanSeek As Boolean Implements IAudioSource.CanSeek
            Get
                Return m_source.CanSeek
            End Get
        End Property

        Public ReadOnly Property WaveFormat As WaveFormat Implements IAudioSource.WaveFormat
            Get
                Return m_source.WaveFormat
            End Get
        End Property

        Public Property Position As Long Implements IAudioSource.Position
            Get
                Return m_source.Position
            End Get
            Set(value As Long)
                m_source.Position = value
            End Set
        End Property

        Public ReadOnly Property Length As Long Implements IAudioSource.Length
            Get
                Return m_source.Length
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            m_source.Dispose()
        End Sub
    End Class

End Namespace
