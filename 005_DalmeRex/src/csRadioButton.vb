''' <summary>
''' Image-based radio button: the selected button draws Image and BackImage into PicBox at full
''' opacity, and unselected or disabled ones draw at the reduced Opacity. Selection runs from the
''' Value setter or PicBox_MouseDown through OnClick and the Click handler to RadioFunction.
''' RadioFunction clears each sibling in the same Parent with an equal RadioGroup through Activate,
''' then marks this button selected. Activate only changes the flag, so clearing siblings never
''' re-enters RadioFunction. While the global SystemBoot flag is set, Change events, clicks and
''' focus handling are suppressed, and user input is gated by the control's own m_Enabled flag.
''' </summary>
Public Class csRadioButton
    Inherits System.Windows.Forms.UserControl

    ' Ereignis, welches bei Wertänderung aufgerufen wird
    '----------------------------------------------------------------
    Friend Event Change(ByVal sender As Object, ByVal e As System.EventArgs)
    Friend Event DisabledClick(ByVal sender As Object, ByVal e As System.EventArgs)

    ' Bitmaps
    '----------------------------------------------------------------
    Dim m_BackImage As Bitmap
    Dim m_Image As Bitmap

    ' variables
    '----------------------------------------------------------------
    Dim m_Enabled As Boolean = True
    ''' <summary>
    ''' Opacity used for both images whenever the button is not both selected and enabled; 0.25F
    ''' unless set.
    ''' </summary>
    Dim m_Opacity As Single = 0.25F
    Dim m_Value As Boolean = False
    Dim m_Activate As Boolean

    Public Property Image() As Bitmap
        Get
            Return m_Image
        End Get
        Set(value As Bitmap)
            m_Image = value

            CtrlRedraw()
        End Set
    End Property

    Public Property BackImage() As Bitmap
        Get
            Return m_BackImage
        End Get
        Set(value As Bitmap)
            ' With no backdrop image the control shows plain silver; with one, BackColor becomes
            ' transparent so the parent shows through the image's transparent parts.
            If value Is Nothing Then
                Me.BackColor = Color.Silver
            Else
                Me.BackColor = Color.Transparent
            End If

            m_BackImage = value
            CtrlRedraw()
        End Set
    End Property

    Public Property Opacity() As Single
        Get
            Return m_Opacity
        End Get
        Set(value As Single)
            m_Opacity = value
            CtrlRedraw()
        End Set
    End Property


    ''' <summary>
    ''' The flag lives in m_Enabled and the shown code never sets the base control's Enabled, so
    ''' mouse events still reach PicBox while disabled, which is what lets PicBox_MouseUp raise
    ''' DisabledClick.
    ''' </summary>
    Public Property Enabled() As Boolean
        Get
            Return m_Enabled
        End Get
        Set(value As Boolean)
            ' Xor is true only when the new value differs, so setting the same value again skips
            ' the redraw.
            If m_Enabled Xor value Then
                m_Enabled = value
                CtrlRedraw()
            End If
        End Set
    End Property


    Public Property Value() As Boolean
        Get
            Return m_Value
        End Get
        Set(value As Boolean)
            Try
                ' A disabled button ignores Value entirely, so it can be neither selected nor
                ' cleared this way.
                If Not m_Enabled Then Exit Property

                If m_Value Xor value Then
                    m_Value = value

                    ' Outside SystemBoot, OnClick raises Click, and csRadioButton_Click then runs
                    ' RadioFunction; during SystemBoot it is called directly below.
                    If m_Value Then
                        If Not SystemBoot Then
                            OnClick(EventArgs.Empty)
                        Else
                            RadioFunction(Me)
                        End If
                    Else
                        ' Clearing through Value leaves the other buttons of the group alone, so a
                        ' group can end up with none selected.
                        If Not SystemBoot Then
                            RaiseEvent Change(Me, Nothing)
                        End If

                        CtrlRedraw()
                    End If
                End If
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Unlike Value, this writes m_Value even when disabled and never runs the group logic;
    ''' RadioFunction uses it to clear siblings. A disabled button is cleared without redraw or
    ''' Change, and it already drew at Opacity, so its look is unchanged.
    ''' </summary>
    Public Property Activate() As Boolean
        Get
            Return m_Activate
        End Get
        Set(value As Boolean)
            Try
                If value Xor m_Value Then
                    m_Value = value

                    If m_Enabled Then

                        If Not SystemBoot Then
                            RaiseEvent Change(Me, Nothing)
                        End If

                        CtrlRedraw()
                    End If
                End If
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Set
    End Property


    Public Property RadioGroup() As Integer
        Get
            Return m_RadioGroup
        End Get
        Set(value As Integer)
            m_RadioGroup = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to 0, so buttons that never set RadioGroup form one shared group with each other on
    ''' the same parent.
    ''' </summary>
    Dim m_RadioGroup As Integer

    '##########################################################################

    Private Sub csRadioButton_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            PicBox.BackgroundImageLayout = ImageLayout.Zoom
            PicBox.SizeMode = PictureBoxSizeMode.Zoom
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Sub csRadioButton_Click(sender As Object, e As EventArgs) Handles Me.Click
        Try
            If Not TypeOf sender Is csRadioButton Then Return

            Dim ctrl As csRadioButton = CType(sender, csRadioButton)
            ' The group comes from sender; when Click is raised through OnClick, sender is this
            ' control.
            RadioFunction(ctrl)

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub csRadioButton_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        Try
            If Not SystemBoot Then
                Dim BA As csRadioButton = sender

                ' Focus is requested only when CanFocus allows it, avoiding an attempt on hidden
                ' or unparented controls.
                If BA.CanFocus Then BA.Focus()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub RadioFunction(sender As csRadioButton)
        Try
            If Not m_Enabled Then Exit Sub
            If IsNothing(Me.Parent) Then Return

            ' Only direct children of the same Parent are scanned, so buttons in other containers
            ' stay untouched even with an equal RadioGroup; sender is skipped so it is not cleared
            ' just before being set.
            For Each ctrl As Control In Me.Parent.Controls
                If TypeOf ctrl Is csRadioButton Then
                    Dim RB As csRadioButton = ctrl

                    If RB.RadioGroup = sender.RadioGroup Then
                        If Not RB Is sender Then
                            RB.Activate = False
                        End If

                    End If
                End If
            Next

            If m_Enabled Then
                m_Value = True

                CtrlRedraw()
                ' Refresh repaints at once instead of waiting for the next paint cycle.
                Me.Refresh()

                If Not SystemBoot Then
                    RaiseEvent Change(Me, Nothing)
                End If
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    '##########################################################################

    Private Sub csRadioButton_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Try
            If Not IsNothing(PicBox) Then
                PicBox.Left = 0
                PicBox.Top = 0
                ' PicBox covers the whole control, so practically all mouse input arrives at the
                ' PicBox handlers below.
                PicBox.Size = Me.Size
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub PicBox_MouseUp(sender As Object, e As MouseEventArgs) Handles PicBox.MouseUp
        ' Raised on release over a disabled button, letting the owner react to a click that
        ' changes nothing.
        If Not m_Enabled And Not SystemBoot Then
            RaiseEvent DisabledClick(Me, Nothing)
        End If
    End Sub

    Private Sub PicBox_MouseDown(sender As Object, e As MouseEventArgs) Handles PicBox.MouseDown
        Try
            ' Pressing an already selected button does nothing, so a button cannot be unselected
            ' by clicking; otherwise OnClick raises Click and with it RadioFunction.
            If m_Enabled And Not m_Value And Not SystemBoot Then
                OnClick(Nothing)
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub PicBox_DoubleClick(sender As Object, e As EventArgs) Handles PicBox.DoubleClick
        If m_Enabled And Not SystemBoot Then
            OnDoubleClick(EventArgs.Empty)
        End If
    End Sub

    '##########################################################################

    Private Sub CtrlRedraw()
        Try
            If Not IsNothing(PicBox) Then
                ' Selected and enabled gives 1.0; selected but disabled gives Opacity (0.25 by
                ' default), the same as unselected.
                Dim opa As Single = If(m_Value And m_Enabled, 1.0F, m_Opacity)

                If Not IsNothing(m_BackImage) Then
                    Dim oldBack As Image = PicBox.BackgroundImage
                    PicBox.BackgroundImage = getTransparentImage(m_BackImage, opa)
                    ' Releases the previously generated image, but never the caller's source
                    ' bitmap or the image just assigned.
                    If oldBack IsNot Nothing AndAlso oldBack IsNot m_BackImage AndAlso oldBack IsNot PicBox.BackgroundImage Then oldBack.Dispose()
                End If

                If Not IsNothing(m_Image) Then
                    Dim oldImg As Image = PicBox.Image
                    PicBox.Image = getTransparentImage(m_Image, opa)
                    If oldImg IsNot Nothing AndAlso oldImg IsNot m_Image AndAlso oldImg IsNot PicBox.Image Then oldImg.Dispose()
                End If
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
End Class
