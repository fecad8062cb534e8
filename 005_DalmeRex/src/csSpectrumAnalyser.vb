' Turns a stream of float audio samples into a 24-bar spectrum display with decaying peak markers.
' Samples passed to Process collect in a 1024-point buffer. Each time it fills, CalculateFft turns
' a copy into a dB spectrum, and BuildBars folds that into fixed bands, smooths them and updates
' the peaks. BuildBars publishes snapshots under m_lock, and a 200 ms timer invalidates the
' control so that OnPaint copies and draws the latest snapshot. Process does nothing until
' AttachSource has set a source.
Option Strict On
Option Explicit On
Imports CSCore
Imports CSCore.DSP
Imports CSCore.SoundOut

Public Class csSpectrumAnalyser
    Inherits System.Windows.Forms.Control


    ' ===============================
    '  PROFESSIONAL VUMETER STYLE
    ' ===============================

    Private m_lock As New Object
    ''' <summary>
    ''' These are replaced and read only inside m_lock, and they stay Nothing until the first 1024
    ''' samples have been analysed.
    ''' </summary>
    Private m_uiValues() As Double
    Private m_uiPeaks() As Double

    Private m_renderTimer As Timer


    ''' <summary>
    ''' Holds 1024 samples, the length the order-10 FFT (2^10) expects.
    ''' </summary>
    Private m_fftBuffer(1023) As NAudio.Dsp.Complex
    Private m_bufferPos As Integer = 0

    ''' <summary>
    ''' Band edges in Hz; each bar runs from one edge to the next, so these 24 values give 24 bars.
    ''' </summary>
    Private m_barkBands() As Double =
      {100, 200, 300, 400, 510, 630, 770, 920, 1080, 1270, 1480, 1720,
       2000, 2320, 2700, 3150, 3700, 4400, 5300, 6400, 7700, 9500, 12000, 20000}

    ''' <summary>
    ''' Field initializers run in declaration order, so m_barkBands must stay above this line and
    ''' m_bars must stay above the arrays sized from it.
    ''' </summary>
    Private m_bars As Integer = m_barkBands.Length
    Private m_values(m_bars) As Double
    Private m_peaks(m_bars) As Double

    Private m_source As ISampleSource

    Public Sub New()
        Try
            Me.DoubleBuffered = True
            Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint, True)

            m_renderTimer = New Timer
            m_renderTimer.Interval = 200
            AddHandler m_renderTimer.Tick, AddressOf RenderTick
            m_renderTimer.Start()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub RenderTick(sender As Object, e As EventArgs)

        ' Force UI thread repaint
        Me.Invalidate()

    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Try
            MyBase.OnPaint(e)

            Dim uiV() As Double = Nothing
            Dim uiP() As Double = Nothing

            SyncLock m_lock
                If m_uiValues Is Nothing Then Return

                uiV = CType(m_uiValues.Clone, Double())
                uiP = CType(m_uiPeaks.Clone, Double())
            End SyncLock

            Dim g = e.Graphics
            g.Clear(Color.Black)

            ' A value of 60 fills the full height; for example, a value of 30 on a 200-pixel
            ' control draws a 100-pixel bar.
            Dim barW = CSng(Me.Width / m_bars)

            For i = 0 To m_bars - 1
                Dim h = CInt(uiV(i) / 60 * Me.Height)
                Dim ph = CInt(uiP(i) / 60 * Me.Height)

                Dim w = barW - 2
                Dim x = barW * i

                g.FillRectangle(Brushes.Lime, x, Me.Height - h, w, h)
                g.FillRectangle(Brushes.Red, x, Me.Height - ph, w, 2)
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    <System.ComponentModel.Browsable(False)>
    Public Sub AttachSource(source As ISampleSource)
        m_source = source
    End Sub
    ''' <summary>
    ''' Always returns count, whether or not the samples were analysed.
    ''' </summary>
    Public Function Process(buffer() As Single, offset As Integer, count As Integer) As Integer
        Try

            If m_source Is Nothing = False Then

                For i As Integer = 0 To count - 1
                    AddSample(buffer(offset + i))
                Next

            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return count

    End Function

    Private Sub AddSample(value As Single)
        Try
            ' Fill circular FFT buffer
            m_fftBuffer(m_bufferPos).X = value
            m_fftBuffer(m_bufferPos).Y = 0
            m_bufferPos += 1

            ' Analysis happens in non-overlapping blocks of 1024 samples.
            If m_bufferPos >= 1024 Then
                CalculateFft()
                m_bufferPos = 0
            End If

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub CalculateFft()
        Try
            Dim mag(511) As Double
            Dim temp(1023) As NAudio.Dsp.Complex

            ' The FFT works in place, so it runs on a copy rather than on the collecting buffer.
            Array.Copy(m_fftBuffer, temp, 1024)
            NAudio.Dsp.FastFourierTransform.FFT(True, 10, temp)

            ' convert FFT result to dB magnitude spectrum
            For i As Integer = 0 To mag.Length - 1
                Dim magnitude As Double = Math.Sqrt(temp(i).X ^ 2 + temp(i).Y ^ 2)
                ' Only the first 512 bins are kept; the 1e-7 offset keeps Log10 finite for
                ' silence, which gives about -140 dB.
                mag(i) = 20 * Math.Log10(magnitude + 1.0E-07)
            Next

            BuildBars(mag)

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub BuildBars(data() As Double)
        Try
            Dim fftSize As Integer = data.Length


            ' ===============================
            '   LOUDNESS + BAND WEIGHTING
            ' ===============================

            For i = 0 To m_bars - 1

                Dim fStart As Double = m_barkBands(i)
                Dim fEnd As Double

                If i < m_barkBands.Length - 1 Then
                    fEnd = m_barkBands(i + 1)
                Else
                    fEnd = 20000
                End If

                ' With 512 bins and an assumed 44.1 kHz rate, the 100–200 Hz band maps to bins 2
                ' through 5.
                Dim startBin = FreqToBin(fStart, fftSize)
                Dim endBin = FreqToBin(fEnd, fftSize)

                ' The last band starts and ends at 20000 Hz (bin 464), so this widens it to bins
                ' 464 and 465.
                If endBin <= startBin Then endBin = startBin + 1

                ' Average FFT magnitude in this band
                Dim power As Double = 0
                Dim count As Integer = 0

                ' The range is inclusive, so neighbouring bands share their edge bin.
                For b = startBin To endBin
                    power += data(b)
                    count += 1
                Next

                ' This is an average in dB; -30 dB becomes 30 after the +60 shift and
                ' (30/60)^0.65*60 ≈ 38.2 after the curve, while anything below -60 dB clamps to 0.
                Dim val = power / Math.Max(1, count)

                ' Shift from dB noise floor
                val = Math.Max(0, val + 60)

                ' Perceptual loudness curve
                val = Math.Pow(val / 60, 0.65) * 60

                ' Gentle high-band brightness lift
                Dim brightness = 1.0 + (i / m_bars) * 1.5
                ' The lift grows from 1.0 on the first bar to 2.4375 on the 24th, so high bars can
                ' exceed the 60 scale; the bar then moves only 18% of the way toward the new
                ' value.
                val *= brightness

                ' Smooth
                m_values(i) = m_values(i) * 0.82 + val * 0.18

                ' Peaks
                If m_values(i) > m_peaks(i) Then
                    ' A peak jumps up to the bar, and otherwise shrinks by 7% per FFT block.
                    m_peaks(i) = m_values(i)
                Else
                    m_peaks(i) *= 0.93
                End If
            Next


            ' Push latest data to UI thread
            SyncLock m_lock
                m_uiValues = CType(m_values.Clone, Double())
                m_uiPeaks = CType(m_peaks.Clone, Double())
            End SyncLock

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Function FreqToBin(freq As Double, fftSize As Integer) As Integer
        Dim bin As Integer
        Try
            Dim sampleRate As Double = 44100
            Dim nyquist As Double = sampleRate / 2
            ' Rounds to the nearest bin; for example, 1000 Hz with 512 bins gives 1000/22050*512 ≈
            ' 23.2, which is bin 23.
            bin = CInt(freq / nyquist * fftSize)
            If bin < 0 Then bin = 0
            If bin > fftSize - 1 Then bin = fftSize - 1
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return bin
    End Function

End Class
