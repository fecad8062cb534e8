' Handles the DropDownClosed events of several combo boxes that edit output, input, ADC, power and
' 1-Wire timing settings of the current SMController. Each handler returns early when there is no
' controller, no selection, or (where it applies) no current port. It then parses the chosen item
' and, only when the value differs from the stored one, writes it into the in-memory port model
' before sending it to the device through an awaited modWifiServer call. Exceptions from parsing
' or sending go to storeException, so an Async Sub handler never lets them escape.
Imports IconLib
Imports System.Drawing.Drawing2D
Imports NAudio
Imports NAudio.Wave
Imports CSCore
Imports CSCore.Codecs.WAV
Imports CSCore.SoundOut
Imports CSCore.Streams
Imports NAudio.Dsp
Imports System.Math
Imports System.ComponentModel
Imports System.IO.Ports
Imports System.Threading.Thread
Imports Newtonsoft.Json
Imports System.Net.Sockets
Imports System.Xml.Serialization
Imports Sharpcaster.Models.MediaStatus

Imports CSCore.Tags.ID3

Imports Google.Cloud.TextToSpeech.V1
Imports CommonTools.modGoogleTTS



Partial Public Class csDalmeRex
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    Private Async Sub cbo_AngleTime_DropDownClosed(sender As Object, e As EventArgs) Handles cbo_AngleTime.DropDownClosed
        'set angle time
        Try
            Dim fVal As Single
            If SMController Is Nothing Then Exit Sub
            If m_CurOutPort < 0 Then Exit Sub
            If cbo_AngleTime.SelectedIndex < 0 Then Exit Sub

            If SMController.OutPort(m_CurOutPort).Mode = eOutPortMode.Motor Then
                Dim txt As String = cbo_AngleTime.SelectedItem.ToString
                ' Single.Parse throws on text it cannot read as a number, and the Catch below
                ' absorbs that, so nothing is changed or sent.
                fVal = Single.Parse(txt)
                ' Comparing first means that reselecting the current value sends nothing to the
                ' device.
                If SMController.OutPort(m_CurOutPort).AngleTime <> fVal Then
                    SMController.OutPort(m_CurOutPort).AngleTime = fVal

                    'Change other OutPort Motors attached to same Motor
                    Dim iMotID As Integer
                    ' Out ports sharing this MotorID drive the same physical motor, so they must
                    ' all get the same angle time.
                    iMotID = SMController.OutPort(m_CurOutPort).MotorID

                    ' Other ports with the same motor are updated and the motor time is sent only
                    ' for SMWifi controllers; for other types only the current port's model value
                    ' changes.
                    If SMController.SMType = eESPType.SMWifi Then
                        For n = 0 To SMController.OutPort.Count - 1
                            If SMController.OutPort(n).MotorID = iMotID Then
                                SMController.OutPort(n).AngleTime = fVal
                                ' The loop also matches the current port, so it is sent as well,
                                ' with one awaited call per matching port in index order; the
                                ' result is not checked.
                                Dim blnSuccess = Await modWifiServer.setMotorTimeAsync(SMController, SMController.OutPort(n).MotorID, SMController.OutPort(n).DriveTime, SMController.OutPort(n).AngleTime)
                            End If
                        Next
                    End If

                    m_GraphikCom(0).Activate()

                End If

            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Async Sub cbo_DelayOn_DropDownClosed(sender As Object, e As EventArgs) Handles cbo_DelayOn.DropDownClosed
        'set Delay On
        Try
            Dim iVal As Integer
            If SMController Is Nothing Then Exit Sub
            If m_CurOutPort < 0 Then Exit Sub
            If cbo_DelayOn.SelectedIndex < 0 Then Exit Sub
            ' Val reads the leading number and gives 0 instead of throwing for non-numeric text,
            ' so "250 ms" becomes 250; the Double is then converted to Integer.
            iVal = Val(cbo_DelayOn.SelectedItem.ToString)
            If SMController.OutPort(m_CurOutPort).DelayOn <> iVal Then
                SMController.OutPort(m_CurOutPort).DelayOn = iVal
                ' The whole port object is sent, so any other unsent changes on this port go along
                ' with DelayOn.
                Dim blnSuccess = Await modWifiServer.setOutPortPropertiesAsync(SMController, m_CurOutPort, SMController.OutPort(m_CurOutPort))
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Async Sub cbo_DelayOff_DropDownClosed(sender As Object, e As EventArgs) Handles cbo_DelayOff.DropDownClosed
        'set Delay Off
        Try
            Dim iVal As Integer
            If SMController Is Nothing Then Exit Sub
            If m_CurOutPort < 0 Then Exit Sub
            If cbo_DelayOff.SelectedIndex < 0 Then Exit Sub
            iVal = Val(cbo_DelayOff.SelectedItem.ToString)
            If SMController.OutPort(m_CurOutPort).DelayOff <> iVal Then
                SMController.OutPort(m_CurOutPort).DelayOff = iVal
                m_GraphikCom(0).Activate()

                Dim blnSuccess = Await modWifiServer.setOutPortPropertiesAsync(SMController, m_CurOutPort, SMController.OutPort(m_CurOutPort))
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Async Sub cbo_InPortMode_DropDownClosed(sender As Object, e As EventArgs) Handles cbo_InPortMode.DropDownClosed
        Try
            ' ePortMode keeps the mode from before the change so that a selection which changes
            ' nothing can skip the device update.
            Dim ePortMode, eInPortMode As eInPortMode
            If SMController Is Nothing Then Exit Sub
            If m_CurInPort < 0 Then Exit Sub
            If cbo_InPortMode.SelectedIndex < 0 Then Exit Sub
            ePortMode = SMController.InPort(m_CurInPort).Mode
            eInPortMode = eInPortMode.Unknown
            Try
                ' Enum.Parse needs the item text to match an enum name exactly; anything it cannot
                ' parse falls back to Taster.
                eInPortMode = [Enum].Parse(GetType(eInPortMode), cbo_InPortMode.SelectedItem.ToString)
            Catch
                eInPortMode = eInPortMode.Taster
            End Try
            ' Only the controller's CounterPort may be a counter; choosing Zähler for any other
            ' input silently becomes Taster.
            If eInPortMode = eInPortMode.Zähler Then
                ' Zähler kann nur an Einem Port sein
                If m_CurInPort <> SMController.CounterPort Then
                    eInPortMode = eInPortMode.Taster
                End If
            End If

            SMController.InPort(m_CurInPort).Mode = eInPortMode
            ' The new mode is stored before this check, so a rejected or unchanged choice never
            ' reaches the device.
            If SMController.InPort(m_CurInPort).Mode = ePortMode Then Exit Sub


            If SMController.InPort(m_CurInPort).Mode = eInPortMode.Taster Then
                ' A negative IOMap means the input has no output mapping yet; it gets its own
                ' index when getMappedInPort finds nothing for it, otherwise a free output port.
                If SMController.InPort(m_CurInPort).IOMap < 0 Then
                    If getMappedInPort(m_CurInPort) < 0 Then
                        SMController.InPort(m_CurInPort).IOMap = m_CurInPort
                    Else
                        SMController.InPort(m_CurInPort).IOMap = getFreeOutPort()
                    End If
                End If
            End If
            m_GraphikCom(0).Activate()

            ' Abs sends the mapping as a non-negative number, for example an IOMap of -1 is sent
            ' as 1.
            Dim blnSuccess = Await modWifiServer.setInPortModeAsync(SMController, m_CurInPort, SMController.InPort(m_CurInPort).Mode, Abs(SMController.InPort(m_CurInPort).IOMap), SMController.InPort(m_CurInPort).DelayTime)

            ' Reselecting the input and invalidating PicBox make the view show the new mode and
            ' mapping.
            setActivInport(m_CurInPort)
            PicBox.Invalidate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Async Sub cbo_TempTimer_DropDownClosed(sender As Object, e As EventArgs) Handles cbo_TempTimer.DropDownClosed
        'set 1-Wire Port Query Update Interval
        Try
            Dim iVal As Integer
            If SMController Is Nothing Then Exit Sub
            If cbo_TempTimer.SelectedIndex < 0 Then Exit Sub
            iVal = Val(cbo_TempTimer.SelectedItem.ToString)
            ' m_TempInterval is one value for the whole control, not per port, so no port
            ' selection is checked here.
            If m_TempInterval <> iVal Then
                m_TempInterval = iVal
                m_GraphikCom(0).Activate()

                Dim blnSuccess = Await modWifiServer.OneWire_DelayAsync(SMController, m_TempInterval)
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Async Sub cbo_Delay_DropDownClosed(sender As Object, e As EventArgs) Handles cbo_Delay.DropDownClosed
        Try
            Dim iVal As Integer
            If SMController Is Nothing Then Exit Sub
            If cbo_Delay.SelectedIndex < 0 Then Exit Sub
            ' CInt rounds half to even, so "12.5" gives 12 and "13.5" gives 14.
            iVal = CInt(Val(cbo_Delay.SelectedItem.ToString))
            ' An ADC port selection takes precedence; the power port delay is changed only when no
            ' ADC port is current.
            If m_CurADCPort >= 0 Then
                If SMController.ADCPort(m_CurADCPort).Delay <> iVal Then
                    SMController.ADCPort(m_CurADCPort).Delay = iVal
                    m_GraphikCom(0).Activate()

                    ' The send result is discarded, so a failed send leaves the model changed but
                    ' the device unchanged.
                    Await modWifiServer.setADCPortPropertiesAsync(SMController, m_CurADCPort, SMController.ADCPort(m_CurADCPort))
                End If
            Else
                If m_CurPowerPort >= 0 Then
                    If SMController.PowerPort(m_CurPowerPort).Delay <> iVal Then
                        SMController.PowerPort(m_CurPowerPort).Delay = iVal
                        m_GraphikCom(0).Activate()

                        Await modWifiServer.setPowerPortPropertiesAsync(SMController, m_CurPowerPort, SMController.PowerPort(m_CurPowerPort))
                    End If
                End If
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub


#End Region


End Class
