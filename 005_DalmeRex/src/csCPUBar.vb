Imports System.Drawing.Drawing2D

''' <summary>
''' Chart control that samples total and own-process processor load on each timer tick and plots the
''' last samples as two lines over a gradient background.
''' </summary>
Class csCPUBar
    Private m_Timer As New Timer
    Private CPU_Counter As Diagnostics.PerformanceCounter
    Private App_Counter As Diagnostics.PerformanceCounter
    Private m_Points As New List(Of clPerfPoint)
    Private Const Data_Capacity As Integer = 100

	''' <summary>
	''' One sample with both loads as whole percentages.
	''' </summary>
	Private Class clPerfPoint
		Public CPU As Integer
		Public App As Integer

		Sub New(ByVal m_CPU As Integer, ByVal m_App As Integer)
			CPU = m_CPU
			App = m_App
		End Sub
	End Class

	Private m_Interval As Integer = 1000
	Friend Property Interval() As Integer
		Get
			Return m_Interval
		End Get
		Set(value As Integer)
			m_Interval = value
			' The new interval takes effect on the running timer straight away.
			m_Timer.Interval = m_Interval
		End Set
	End Property

    Private m_BackColorTop As Color = Color.Black
    Private m_BackColorBottom As Color = Color.White
    Private m_ShowBorder As Boolean = True
    Private m_BrushCPU As New LinearGradientBrush(New Point(0, 0), New Point(0, 10), m_BackColorBottom, m_BackColorTop)
    Friend Property ShowBorder() As Boolean
        Get
            Return m_ShowBorder
        End Get
        Set(value As Boolean)
            m_ShowBorder = value
            PicBox.Invalidate()
        End Set
    End Property

    Private m_ColorCPU As Color = Color.DarkGray
    Private m_ColorApp As Color = Color.LimeGreen
    Private m_PenCPU As New Pen(m_ColorCPU, 1)
    Private m_PenApp As New Pen(m_ColorApp, 1)
    Friend Property LineColorCPU() As Color
        Get
            Return m_PenCPU.Color
        End Get
        Set(value As Color)
            m_PenCPU.Color = value
            PicBox.Invalidate()
        End Set
    End Property

    Friend Property LineColorApp() As Color
        Get
            Return m_PenApp.Color
        End Get
        Set(value As Color)
            m_PenApp.Color = value
            PicBox.Invalidate()
        End Set
    End Property

    Friend Property BackColorTop() As Color
        Get
            Return m_BackColorTop
        End Get
        Set(value As Color)
            m_BackColorTop = value
            DrawBackground()
        End Set
    End Property

    Friend Property BackColorBottom() As Color
        Get
            Return m_BackColorBottom
        End Get
        Set(value As Color)
            m_BackColorBottom = value
            DrawBackground()
        End Set
    End Property

    Private m_showProcessName As Boolean = False
    Public Sub New()
        'Initiate the component
        InitializeComponent()

        'Initiate the Performance Counters
        Try
            CPU_Counter = New Diagnostics.PerformanceCounter("Processor", "% Processor Time", "_Total")
            App_Counter = New Diagnostics.PerformanceCounter("Process", "% Processor Time", Diagnostics.Process.GetCurrentProcess.ProcessName)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        'Set the background of the custom control to transparent
        Me.BackColor = Color.Transparent

        'Add 2 objects to the Coordinates
        m_Points.Add(New clPerfPoint(0, 0))
        ' These two seed points mean DrawLines always gets at least two points and Last never
        ' meets an empty list.
        m_Points.Add(New clPerfPoint(0, 0))

        'Setup and start the timer
        m_Timer.Stop()
        AddHandler m_Timer.Tick, AddressOf CPU_Timer_Tick
        m_Timer.Interval = m_Interval
        If CPU_Counter IsNot Nothing Then m_Timer.Start()

    End Sub   

    'Release the timer, the counters and the background image with the control
    Private Sub csCPUBar_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        m_Timer.Stop()
        m_Timer.Dispose()
        If CPU_Counter IsNot Nothing Then CPU_Counter.Dispose()
        If App_Counter IsNot Nothing Then App_Counter.Dispose()
        If PicBox IsNot Nothing AndAlso PicBox.BackgroundImage IsNot Nothing Then PicBox.BackgroundImage.Dispose()
    End Sub

    'Add New line to the points at each interval
    Private Sub CPU_Timer_Tick(sender As Object, e As EventArgs)
        Try
            'Add points to the collection
            Dim tmpPoint As New clPerfPoint(CInt(CPU_Counter.NextValue), CInt(App_Counter.NextValue))
            ' CInt rounds the counter reading, and the process counter can go above 100 on
            ' machines with several cores.
            m_Points.Add(tmpPoint)

            'Delete points if we have more than points than the DataPerPixelCapasity
            If m_Points.Count > (Data_Capacity + 1) Then m_Points.RemoveAt(0)

            'Draw the result
            PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    'Repaint PictureBox
    Private Sub PicBox_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles PicBox.Paint
        Try
            Dim g As Graphics = e.Graphics

            'Draw the name and the current percentage of the processor
            If m_showProcessName Then DrawProcessName(g)

            'Add coordinates to the graphicspath for both the CPU and the Application
            ' -> Because we don't do a line we need to add the coordinates to the list
            Dim tmpPointsCPU As New List(Of PointF)
            Dim tmpPointsApp As New List(Of PointF)
            Dim x As Single, yCPU As Single, yApp As Single
            For i = 0 To m_Points.Count - 1
                'Place it on the graph
                x = ((i / Data_Capacity) * PicBox.Width)
                ' A load of 0 sits on the bottom edge and 100 on the top; with a height of 80, a
                ' load of 25 gives y = 60.
                yCPU = ((1 - (m_Points(i).CPU / 100)) * PicBox.Height)
                ' App load is scaled against 200, so 100 percent draws at mid-height.
                yApp = ((1 - (m_Points(i).App / 200)) * PicBox.Height)

                'Add the points to the collections
                tmpPointsCPU.Add(New PointF(x, yCPU))
                tmpPointsApp.Add(New PointF(x, yApp))
            Next
            'Add 2 extra points to close the polygon
            tmpPointsCPU.Add(New PointF(tmpPointsCPU.Last.X, PicBox.Height))
            tmpPointsCPU.Add(New PointF(0, PicBox.Height))

            'Draw Background
            Dim gp As New GraphicsPath
            gp.AddLines(tmpPointsCPU.ToArray)
            gp.CloseFigure()
            ' Until the first resize, this brush still has its 10-pixel starting gradient.
            g.FillPath(m_BrushCPU, gp)
            gp.Dispose()

            ' Draw lines
            g.DrawLines(m_PenCPU, tmpPointsCPU.GetRange(0, tmpPointsCPU.Count - 2).ToArray)
            g.DrawLines(m_PenApp, tmpPointsApp.ToArray)

            'Display the box around the chart
            If m_ShowBorder Then
                Dim borderPen As New Pen(Color.FromArgb(255 \ 2, 230, 230, 230), 1)
                g.DrawRectangle(borderPen, 0, 0, PicBox.Width - 1, PicBox.Height - 1)
                borderPen.Dispose()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    'Trigger a redraw of the items
    Private Sub PicBox_Resize(sender As Object, e As EventArgs) Handles PicBox.Resize
        DrawBackground()

        'Draw the rest
        Dim width As Single = (1 + (PicBox.Width / 400))

        'Set Pen Width
        m_PenCPU.Width = width
        m_PenApp.Width = width

        'Set Brush
        Dim colorTop As Color = Color.FromArgb(200, Color.White)
        Dim colorBottom As Color = Color.FromArgb(200, Color.Black)
        ' Rebuilt here so the fill gradient spans the current height.
        m_BrushCPU.Dispose()
        m_BrushCPU = New LinearGradientBrush(New Point(0, 0), New Point(0, PicBox.Height), colorTop, colorBottom)

    End Sub

    'Trigger the performance timer if it is not running.
    Private Sub PicBox_Click(sender As Object, e As EventArgs) Handles PicBox.Click
        Try
            'Start the timers
            If CPU_Counter IsNot Nothing Then m_Timer.Start()

            'Redraw the picbox
            m_showProcessName = True
            PicBox.Invalidate()
            ' The flag is cleared on a pool thread without a repaint, so the text stays until the
            ' next paint.
            Task.Delay(5000).ContinueWith(Sub() m_showProcessName = False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    'Draw the background image
    Private Sub DrawBackground()
        Try
            ' Guards calls made before InitializeComponent has created PicBox.
            If PicBox Is Nothing Then Exit Sub

            ' A zero width or height throws here and is handled by the Catch.
            Dim bmp As New Bitmap(PicBox.Width, PicBox.Height)
            Dim g As Graphics = Graphics.FromImage(bmp)

            ' 255 \ 2 is integer division, giving an alpha of 127.
            Dim colorTop As Color = Color.FromArgb(255 \ 2, m_BackColorTop)
            Dim colorBottom As Color = Color.FromArgb(255 \ 2, m_BackColorBottom)
            Dim brush As New LinearGradientBrush(New Point(0, 0), New Point(0, PicBox.Height), colorTop, colorBottom)

            ' PicBox sits at 0,0, so its Bounds cover the whole bitmap.
            g.FillRectangle(brush, PicBox.Bounds)
            brush.Dispose()
            g.Dispose()

            Dim oldImage As Image = PicBox.BackgroundImage
            PicBox.BackgroundImage = bmp
            If oldImage IsNot Nothing Then oldImage.Dispose()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub DrawProcessName(g As Graphics)
        Try
            Dim font As New Font("Arial", 10, FontStyle.Bold)
            ' The newest sample is shown; the seed points keep the list non-empty.
            DrawName(g, String.Format("System {0}%", m_Points.Last.CPU), 5, m_ColorCPU, font)
            DrawName(g, String.Format("Dalmerex {0}%", m_Points.Last.App), 20, m_ColorApp, font)
            font.Dispose()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    'Draw the name of the process and the CPU usage
    Private Sub DrawName(g As Graphics, name As String, top As Single, color As Color, font As Font)
        Try
            'Measure the size of the string
            Dim size As Single = g.MeasureString(name, font).Width

            'Create a brush using the color provided
            Dim brush As New SolidBrush(color)

            'Draw the string
            g.DrawString(name, font, brush, New PointF((PicBox.Width - size) / 2, top))
            brush.Dispose()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
End Class
