' Handles UI events that push changed port settings to the connected SMController. Each handler
' first writes the new value into the controller's in-memory port object, then calls Activate on
' the first m_GraphikCom entry, then awaits an async setter that takes that controller, the port
' index and the updated values. The fields m_CurADCPort, m_CurPowerPort and m_CurOutPort choose
' which port is written. Exceptions are caught in each Async Sub and passed to storeException.
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Runtime.ConstrainedExecution
Imports Google.Protobuf.Compiler
Imports System.Timers

Partial Public Class csDalmeRex
    Inherits UserControl

    ''' <summary>
    ''' Event signatures that pass the index of the clicked port; the output port variant also
    ''' passes a motor number.
    ''' </summary>
    Public Delegate Sub ADCPortClickedEventHandler(Port As Integer)
    Public Delegate Sub InPortClickedEventHandler(Port As Integer)
    Public Delegate Sub OutPortClickedEventHandler(Port As Integer, Motor As Integer)
    Public Delegate Sub PowerPortClickedEventHandler(Port As Integer)
    Public Delegate Sub AutoSendIntervalChangedEventHandler(value As Integer)

    Private Enum eComDirection
        Output
        Input
    End Enum

    Private Async Sub cbo_Threshold_DropDownClosed(sender As Object, e As EventArgs) Handles cbo_Threshold.DropDownClosed
        Try
            If SMController Is Nothing Then Exit Sub
            If cbo_Threshold.SelectedIndex < 0 Then Exit Sub
            ' Val reads the leading number of the item text, so an item such as "50 %" gives 50,
            ' and non-numeric text gives 0.
            Dim j = CInt(Val(cbo_Threshold.SelectedItem.ToString))

            ' A selected ADC port takes precedence over a power port; if both indexes are
            ' negative, nothing is written.
            If m_CurADCPort >= 0 Then
                ' Comparing first means reselecting the current value causes no transfer.
                If Not SMController.ADCPort(m_CurADCPort).Threshold = j Then
                    SMController.ADCPort(m_CurADCPort).Threshold = j
                    m_GraphikCom(0).Activate()
                    Dim changed As Boolean = Await setADCPortPropertiesAsync(SMController, m_CurADCPort, SMController.ADCPort(m_CurADCPort))
                End If
            ElseIf m_CurPowerPort >= 0 Then
                If Not SMController.PowerPort(m_CurPowerPort).Threshold = j Then
                    SMController.PowerPort(m_CurPowerPort).Threshold = j
                    m_GraphikCom(0).Activate()
                    Dim changed As Boolean = Await setPowerPortPropertiesAsync(SMController, m_CurPowerPort, SMController.PowerPort(m_CurPowerPort))
                End If
            End If

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Async Sub cbo_Adjust_DropDownClosed(sender As Object, e As EventArgs) Handles cbo_Adjust.DropDownClosed
        Try
            If SMController Is Nothing Then Exit Sub
            If cbo_Adjust.SelectedIndex < 0 Then Exit Sub
            ' Single.Parse uses the current culture's decimal separator and throws on text it
            ' cannot read, which ends in the Catch block.
            Dim j = Single.Parse(cbo_Adjust.SelectedItem.ToString)

            If m_CurPowerPort >= 0 Then
                If Not SMController.PowerPort(m_CurPowerPort).Adjust = j Then
                    SMController.PowerPort(m_CurPowerPort).Adjust = j
                    m_GraphikCom(0).Activate()
                    Dim changed As Boolean = Await setPowerPortPropertiesAsync(SMController, m_CurPowerPort, SMController.PowerPort(m_CurPowerPort))
                End If
            End If

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Async Sub SaveNewConnection(inNew As Integer, outNew As Integer)
        Try
            If SMController Is Nothing Then Exit Sub

            ' Both indexes must lie between 0 and Count - 1 of their port lists before the mapping
            ' is stored, otherwise the call does nothing.
            If isinLimit(inNew, 0, SMController.InPort.Count - 1) Then
                If isinLimit(outNew, 0, SMController.OutPort.Count - 1) Then
                    SMController.InPort(inNew).IOMap = outNew
                    m_GraphikCom(0).Activate()
                    Dim changed As Boolean = Await setInPortModeAsync(SMController, inNew, SMController.InPort(inNew).Mode, SMController.InPort(inNew).IOMap, SMController.InPort(inNew).DelayTime)
                    ' Resetting both selections to -1 and invalidating PicBox makes the next paint
                    ' show the new mapping with no ports selected.
                    setSelectedInPortConn(-1)
                    setSelectedOutPortConn(-1)
                    PicBox.Invalidate()
                End If
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Async Sub csColorPicker1_Changed(sender As Object, LED As clLED, Brightness As Integer) Handles csColorPicker1.Changed
        Try
            SMController.OutPort(m_CurOutPort).LED = LED
            Dim ok As Boolean = Await setOutPortAnimationAsync(SMController, m_CurOutPort, LED)
            Dim ok2 As Boolean = Await setAnimationBrightnessAsync(SMController, Brightness)

            ' Both transfers have already run one after the other, so the error box naming the
            ' controller appears if either of them returned False.
            If Not (ok And ok2) Then
                MessageBox.Show($"Die Übertragung zu {SMController.Name} hat nicht funktioniert!", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub


End Class
