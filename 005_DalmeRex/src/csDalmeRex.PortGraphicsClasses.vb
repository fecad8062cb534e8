' Configures which editing controls the controller panel shows for each hardware type, defines
' small holders for the drawn outlines of each port kind, and handles user actions that send port
' state, port mode and motor drive time to the device. setHardware derives three flags
' (m_ShowMapping, m_IOports, m_NeoPixel) from SMController.SMType, then sets control visibility
' and refills the mode combo. The handlers read the selected port from m_CurOutPort and the chosen
' entry from m_PortModeTypes, update SMController.OutPort, await the matching modWifiServer call
' and show "reagiert nicht!" when it reports failure. clClampGraphics flashes a highlight color
' for 100 ms and raises needRefresh so the owner can repaint.
Partial Public Class csDalmeRex
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Stores the new type on the controller first, because every flag below is derived from
    ''' SMController.SMType rather than from the parameter. fillPortModeCombo runs last, after the
    ''' flags and visibility are set.
    ''' </summary>
    Private Sub setHardware(smType As eESPType)
        Try
            If SMController Is Nothing Then Exit Sub
            SMController.SMType = smType
            ' The temperature timer box is shown only when the controller has at least one
            ' temperature port.
            cbo_TempTimer.Visible = (SMController.TempPort.Count > 0)
            ' Listed types hide the mapping view and all other types show it. For example, IM4Wifi
            ' hides the mapping, while SMUltraSonic is not listed and keeps it.
            If SMController.SMType = eESPType.IM4Wifi OrElse SMController.SMType = eESPType.IM6Wifi OrElse SMController.SMType = eESPType.SMHuette OrElse SMController.SMType = eESPType.SMLueftung OrElse SMController.SMType = eESPType.SMSupply OrElse SMController.SMType = eESPType.SMBravario OrElse SMController.SMType = eESPType.SMNorvinix OrElse SMController.SMType = eESPType.SMAudio OrElse SMController.SMType = eESPType.Shelly_Pro3EM OrElse SMController.SMType = eESPType.Shelly_PlusI4 OrElse SMController.SMType = eESPType.Shelly_Plus1PM Or SMController.SMType = eESPType.Shelly_Plus2PM OrElse SMController.SMType = eESPType.External Then
                m_ShowMapping = False
            Else
                m_ShowMapping = True
            End If
            ' SMUltraSonic hides the I/O ports but keeps the mapping. SMNorvinix hides the mapping
            ' but keeps the I/O ports.
            If SMController.SMType = eESPType.SMHuette OrElse SMController.SMType = eESPType.SMLueftung OrElse SMController.SMType = eESPType.SMSupply OrElse SMController.SMType = eESPType.SMBravario OrElse SMController.SMType = eESPType.IM4Wifi OrElse SMController.SMType = eESPType.IM6Wifi OrElse SMController.SMType = eESPType.SMAudio OrElse SMController.SMType = eESPType.SMUltraSonic OrElse SMController.SMType = eESPType.Shelly_Pro3EM OrElse SMController.SMType = eESPType.Shelly_PlusI4 OrElse SMController.SMType = eESPType.Shelly_Plus1PM Or SMController.SMType = eESPType.Shelly_Plus2PM OrElse SMController.SMType = eESPType.External Then
                m_IOports = False
            Else
                m_IOports = True
            End If
            ' Only SMAudio and SMNorvinix get the NeoPixel color picker.
            If ((SMController.SMType = eESPType.SMAudio) Or (SMController.SMType = eESPType.SMNorvinix)) Then
                m_NeoPixel = True
            Else
                m_NeoPixel = False
            End If
            csColorPicker1.Visible = m_NeoPixel

            ' SMNorvinix keeps m_IOports True but still hides both port-mode boxes, because it
            ' uses the NeoPixel picker.
            cbo_OutPortMode.Visible = m_IOports And (m_NeoPixel = False)
            ' Both boxes are shown only when I/O ports are on and NeoPixel is off. For example, a
            ' type in neither list shows them, SMAudio hides them through m_IOports, and
            ' SMNorvinix hides them through m_NeoPixel.
            cbo_InPortMode.Visible = m_IOports And (m_NeoPixel = False)

            fillPortModeCombo()

        Catch ex As Exception
            ' Any failure is recorded instead of rethrown, so the remaining visibility steps are
            ' skipped but the control stays usable.
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Holds the drawn outlines of a power port's clamp and relay together with its selection flag.
    ''' </summary>
    Private Class clPowerPortGraphics
        Public Property Clamp As New Drawing2D.GraphicsPath
        Public Property Relais As New Drawing2D.GraphicsPath
        Public Property Selected As Boolean
    End Class
    ''' <summary>
    ''' Holds an output port's clamp, relay and mapping-plug outlines plus its error,
    ''' mapping-selection and selection flags.
    ''' </summary>
    Private Class clOutPortGraphics
        Public Property Clamp As New Drawing2D.GraphicsPath
        Public Property Relais As New Drawing2D.GraphicsPath
        Public Property MapPlug As New Drawing2D.GraphicsPath
        Public Property PortError As Boolean
        Public Property MapSelected As Boolean
        Public Property Selected As Boolean
    End Class
    ''' <summary>
    ''' Holds an input port's clamp and mapping-plug outlines and its selection flags.
    ''' </summary>
    Private Class clInPortGraphics
        Public Clamp As New Drawing2D.GraphicsPath
        Public MapPlug As New Drawing2D.GraphicsPath
        Public Property MapSelected As Boolean
        Public Property Selected As Boolean
    End Class
    ''' <summary>
    ''' Holds an analog port's clamp outline and its selection flag.
    ''' </summary>
    Private Class clADCPortGraphics
        Public Clamp As New Drawing2D.GraphicsPath
        Public Property Selected As Boolean
    End Class
    ''' <summary>
    ''' Draws a clamp in Color, which starts as Silver. Activate switches it to Color2 and the timer
    ''' switches it back to Color1, giving a 100 ms flash.
    ''' </summary>
    Private Class clClampGraphics
        Public Clamp As New Drawing2D.GraphicsPath
        Public Property Text As String
        Public Property Color1 As Color = Color.Silver
        Public Property Color2 As Color = Color.Yellow
        Public Property Color As Color = Color.Silver
        Public Delegate Sub needRefreshEventHandler(ByRef sender As Object)
        Public Event needRefresh As needRefreshEventHandler
        Public Property ComDirection As eComDirection
        ''' <summary>
        ''' A Windows Forms timer raises Tick on the UI thread, so the color change and needRefresh
        ''' happen there.
        ''' </summary>
        WithEvents m_Timer As New System.Windows.Forms.Timer With {.Interval = 100, .Enabled = False}

        Private Sub m_Timer_Tick(sender As Object, e As EventArgs) Handles m_Timer.Tick
            m_Timer.Stop()
            Color = Color1
            RaiseEvent needRefresh(Me)
        End Sub
        ''' <summary>
        ''' Stopping the timer before restarting it means that repeated calls within 100 ms extend
        ''' the highlight rather than ending it early.
        ''' </summary>
        Public Sub Activate()
            m_Timer.Stop()
            Color = Color2
            RaiseEvent needRefresh(Me)
            m_Timer.Start()
        End Sub
    End Class
    ''' <summary>
    ''' One entry of the port-mode combo. Name builds the shown text, for example PortMode Motor,
    ''' MotorID 2 and MotorDir Down give "Motor 2 Tief".
    ''' </summary>
    Private Class clPortModeTyp
        Public Property PortMode As eOutPortMode = eOutPortMode.EinAus
        Public Property MotorID As Integer
        Public Property MotorDir As eMotorDir = eMotorDir.Up
        Public ReadOnly Property Name As String
            Get
                Select Case PortMode
                    Case eOutPortMode.EinAus
                        Return "Ein/Aus"
                    Case eOutPortMode.Schalter
                        Return "Schalter"
                    Case eOutPortMode.Motor
                        Select Case MotorDir
                            Case eMotorDir.Up
                                Return "Motor " & MotorID.ToString & " Hoch"
                            Case eMotorDir.Down
                                Return "Motor " & MotorID.ToString & " Tief"
                        End Select
                End Select
                ' Reached for any mode or motor direction not covered above, which yields an empty
                ' label.
                Return ""
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Toggles the output under a double-click. Output clamps are tested first, then power clamps,
    ''' and the first hit ends the handler.
    ''' </summary>
    Private Async Sub PicBox_MouseDoubleClick(ByVal sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PicBox.MouseDoubleClick
        Try
            If Me.SMController Is Nothing Then Exit Sub
            ' A controller without a name is not sent commands.
            If SMController.Name = "" Then Exit Sub
            Dim PortID As Integer
            Dim bOK As Boolean
            ' A negative ID means the point is not on any output clamp.
            PortID = getOutClampID(e.Location)
            If PortID >= 0 Then
                ' Sends the inverse of the locally known state. The local State is not changed
                ' here.
                bOK = Await modWifiServer.setOutPortStateAsync(SMController, PortID, Not SMController.OutPort(PortID).State)
                If bOK = False Then
                    MessageBox.Show(SMController.Name & " reagiert nicht!")
                End If
                Exit Sub
            End If
            ' A power clamp hit uses its ID as an index into OutPort as well.
            PortID = getPowerClampID(e.Location)
            If PortID >= 0 Then
                bOK = Await modWifiServer.setOutPortStateAsync(SMController, PortID, Not SMController.OutPort(PortID).State)
                If bOK = False Then
                    MessageBox.Show(SMController.Name & " reagiert nicht!")
                End If
                Exit Sub
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Async Sub cbo_OutPortMode_DropDownClosed(sender As Object, e As EventArgs) Handles cbo_OutPortMode.DropDownClosed
        Try
            If Me.SMController Is Nothing Then Exit Sub
            If m_CurOutPort < 0 Then Exit Sub
            If cbo_OutPortMode.SelectedIndex < 0 Then Exit Sub
            ' The combo index is used directly as an index into m_PortModeTypes, so the combo
            ' items must stay in the same order as that list.
            Dim SelectedMode As clPortModeTyp = m_PortModeTypes(cbo_OutPortMode.SelectedIndex)
            ' A change of Mode, motor or direction is applied.
            If SMController.OutPort(m_CurOutPort).Mode <> SelectedMode.PortMode OrElse SMController.OutPort(m_CurOutPort).MotorID <> SelectedMode.MotorID OrElse SMController.OutPort(m_CurOutPort).MotorDir <> SelectedMode.MotorDir Then
                ' The local port is updated before the send and restored if the device does not
                ' answer.
                Dim OldMode As eOutPortMode = SMController.OutPort(m_CurOutPort).Mode
                Dim OldMotorID As Integer = SMController.OutPort(m_CurOutPort).MotorID
                Dim OldMotorDir As eMotorDir = SMController.OutPort(m_CurOutPort).MotorDir
                SMController.OutPort(m_CurOutPort).Mode = SelectedMode.PortMode
                SMController.OutPort(m_CurOutPort).MotorID = SelectedMode.MotorID
                SMController.OutPort(m_CurOutPort).MotorDir = SelectedMode.MotorDir
                ' Flashes the first communication indicator to show that a send is under way.
                m_GraphikCom(0).Activate()
                Dim bOK As Boolean = Await modWifiServer.setOutPortPropertiesAsync(SMController, m_CurOutPort, SMController.OutPort(m_CurOutPort))
                If bOK = False Then
                    SMController.OutPort(m_CurOutPort).Mode = OldMode
                    SMController.OutPort(m_CurOutPort).MotorID = OldMotorID
                    SMController.OutPort(m_CurOutPort).MotorDir = OldMotorDir
                    MessageBox.Show(SMController.Name & " reagiert nicht!")
                End If
                ' Re-selects the port and repaints whether or not the send succeeded, so the
                ' display shows the kept or restored values.
                setActivOutport(m_CurOutPort)
                PicBox.Invalidate()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Applies a new drive time, but only when the selected port is in motor mode.
    ''' </summary>
    Private Async Sub cbo_DriveTime_DropDownClosed(sender As Object, e As EventArgs) Handles cbo_DriveTime.DropDownClosed
        Try
            If Me.SMController Is Nothing Then Exit Sub
            If m_CurOutPort < 0 Then Exit Sub
            If cbo_DriveTime.SelectedIndex < 0 Then Exit Sub
            If SMController.OutPort(m_CurOutPort).Mode <> eOutPortMode.Motor Then Exit Sub
            ' Val reads the leading number of the item text, so an item such as "30 s" gives 30.
            Dim NewTime As Integer = CInt(Val(cbo_DriveTime.SelectedItem.ToString))
            If SMController.OutPort(m_CurOutPort).DriveTime <> NewTime Then
                SMController.OutPort(m_CurOutPort).DriveTime = NewTime
                Dim MotorID As Integer = SMController.OutPort(m_CurOutPort).MotorID
                Dim bAllOK As Boolean = True
                ' Every motor port with the same MotorID gets the new time. One setMotorTimeAsync
                ' call is sent per matching port, so a motor driven by two ports is sent the time
                ' twice.
                For I = 0 To SMController.OutPort.Count - 1
                    If SMController.OutPort(I).Mode = eOutPortMode.Motor Then
                        If SMController.OutPort(I).MotorID = MotorID Then
                            SMController.OutPort(I).DriveTime = NewTime
                            Dim bOK As Boolean = Await modWifiServer.setMotorTimeAsync(SMController, SMController.OutPort(I).MotorID, SMController.OutPort(I).DriveTime, SMController.OutPort(I).AngleTime)
                            ' A single failed send is enough to show the warning once after the
                            ' loop.
                            If bOK = False Then bAllOK = False
                        End If
                    End If
                Next
                m_GraphikCom(0).Activate()
                If bAllOK = False Then
                    MessageBox.Show(SMController.Name & " reagiert nicht!")
                End If
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
End Class
