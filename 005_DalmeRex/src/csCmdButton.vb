''' <summary>
''' Image command button of the player controls. It shows BackImage, and BackImagePressed while
''' the mouse button is held. A press raises Click at once; with ClickRepeat it is raised again
''' after ClickRepeatDelay1 ms and then every ClickRepeatDelay2 ms until the button is released
''' (the same 500/50 ms pattern as csUpDown_Button and csSliderButton).
''' </summary>
Public Class csCmdButton
    Inherits System.Windows.Forms.UserControl

    Friend Shadows Event Click(ByVal sender As Object, ByVal e As System.EventArgs)

    ' variables
    '----------------------------------------------------------------
    Private m_BackImage As Image
    Private m_BackImagePressed As Image
    Private m_ClickRepeat As Boolean = False
    Private m_ClickRepeatDelay1 As Integer = 500
    Private m_ClickRepeatDelay2 As Integer = 50
    Private m_Pressed As Boolean = False
    Private m_Opacity As Single = 0.35
    Private WithEvents m_ClickTimer As Timer

    Public Property BackImage() As Image
        Get
            Return m_BackImage
        End Get
        Set(value As Image)
            m_BackImage = value
            Me.Invalidate()
        End Set
    End Property

    Public Property BackImagePressed() As Image
        Get
            Return m_BackImagePressed
        End Get
        Set(value As Image)
            m_BackImagePressed = value
            Me.Invalidate()
        End Set
    End Property

    Public Property ClickRepeat() As Boolean
        Get
            Return m_ClickRepeat
        End Get
        Set(value As Boolean)
            m_ClickRepeat = value
            If Not m_ClickRepeat Then m_ClickTimer.Stop()
        End Set
    End Property

    ''' <summary>
    ''' Delay in ms before the first repeated click.
    ''' </summary>
    Public Property ClickRepeatDelay1() As Integer
        Get
            Return m_ClickRepeatDelay1
        End Get
        Set(value As Integer)
            ' A timer interval must be at least 1 ms.
            m_ClickRepeatDelay1 = Math.Max(1, value)
        End Set
    End Property

    ''' <summary>
    ''' Delay in ms between the following repeated clicks.
    ''' </summary>
    Public Property ClickRepeatDelay2() As Integer
        Get
            Return m_ClickRepeatDelay2
        End Get
        Set(value As Integer)
            m_ClickRepeatDelay2 = Math.Max(1, value)
        End Set
    End Property

    '##########################################################################

    Public Sub New()
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
        Me.Size = New Size(65, 57)

        m_ClickTimer = New Timer With {.Interval = m_ClickRepeatDelay1}
        m_ClickTimer.Stop()
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        Try
            If Not Me.Enabled Then Exit Sub
            If e.Button <> MouseButtons.Left Then Exit Sub
            m_Pressed = True
            Me.Invalidate()
            ' Each press starts with the long first delay; the first tick switches to the short one.
            If m_ClickRepeat Then
                m_ClickTimer.Interval = m_ClickRepeatDelay1
                m_ClickTimer.Start()
            End If
            RaiseEvent Click(Me, EventArgs.Empty)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        releaseButton()
    End Sub

    Protected Overrides Sub OnMouseCaptureChanged(e As EventArgs)
        MyBase.OnMouseCaptureChanged(e)
        ' Losing the mouse capture (e.g. another window comes up) ends the repeat as well.
        If Not Me.Capture Then releaseButton()
    End Sub

    Protected Overrides Sub OnEnabledChanged(e As EventArgs)
        MyBase.OnEnabledChanged(e)
        If Not Me.Enabled Then releaseButton()
        Me.Invalidate()
    End Sub

    Private Sub releaseButton()
        m_ClickTimer.Stop()
        If m_Pressed Then
            m_Pressed = False
            Me.Invalidate()
        End If
    End Sub

    Private Sub m_ClickTimer_Tick(sender As Object, e As EventArgs) Handles m_ClickTimer.Tick
        Try
            If Not m_Pressed Or Not m_ClickRepeat Then
                m_ClickTimer.Stop()
                Exit Sub
            End If
            m_ClickTimer.Interval = m_ClickRepeatDelay2
            RaiseEvent Click(Me, EventArgs.Empty)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Try
            Dim img As Image = If(m_Pressed AndAlso m_BackImagePressed IsNot Nothing, m_BackImagePressed, m_BackImage)
            If IsNothing(img) Then Exit Sub
            If Not Me.Enabled Then img = getTransparentImage(img, m_Opacity)
            ' The image is zoomed into the control keeping its aspect ratio.
            Dim f As Single = Math.Min(Me.Width / img.Width, Me.Height / img.Height)
            Dim w As Single = img.Width * f
            Dim h As Single = img.Height * f
            e.Graphics.DrawImage(img, (Me.Width - w) / 2, (Me.Height - h) / 2, w, h)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing AndAlso m_ClickTimer IsNot Nothing Then m_ClickTimer.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
