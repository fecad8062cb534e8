''' <summary>
''' Parses a command string of the form "Name:Target=Value" and acts on it: it switches or queries
''' actors, positions or queries motors, reads sensors, lists names, stops the system, or shows a
''' help box. A first Select Case checks the command word and looks up the target. Immediate
''' commands (stop, list, help) are handled there and return. A second Select Case then carries out
''' the switch or the query for actors, motors and sensors. Results go to the console, and every
''' exception is handed to storeException, so callers never see one.
''' </summary>
Module modCmdLine

    Friend Sub CommandLineEvent(Cmd As String)
        Try
            Dim mAktor As New clDalmeRex_Aktor
            Dim mSensor As New clDalmeRex_Sensor

            ' Appending ":" makes sure pCmd(1) exists even with no colon: "stop" becomes "stop:",
            ' which gives {"stop", ""}, so C2 and C3 end up empty.
            Dim pCmd() As String = Split(Cmd & ":", ":")
            Dim C1 As String = pCmd(0)
            ' Appending "=" does the same for the value: "Aktor:LichtKüche=Aus" gives C2 =
            ' "LichtKüche" and C3 = "Aus", while "Sensor:TempInnen" gives an empty C3.
            Dim pCmd1() As String = Split(pCmd(1) & "=", "=")
            Dim C2 As String = pCmd1(0).Trim
            Dim C3 As String = pCmd1(1).Trim

            Select Case C1.ToLower
                Case "ide"
                    ' There is no Return here, so control falls into the second Select Case, which
                    ' has no "ide" branch and does nothing more.
                    DebugMode = True
                Case "stop", "exit", "end" 'System soll angehalten werden
                    SystemStop(False)
                    Return
                Case "aktor", "motor"
                    If Not C2 = "" Then mAktor = getAktor(C2)
                    ' An unknown or unnamed target ends the call here, before the second Select
                    ' Case, which would otherwise switch mAktor. Motors are checked through the
                    ' same actor lookup.
                    If Not IsNothing(mAktor) AndAlso Not mAktor.Name = "" Then

                    Else
                        Return
                    End If
                Case "sensor"
                    If Not C2 = "" Then mSensor = getSensor(C2)
                    If Not IsNothing(mSensor) AndAlso Not mSensor.Name = "" Then

                    Else
                        Return
                    End If
                ' Listing walks every controller, and any C2 other than aktor or sensor prints
                ' nothing.
                Case "liste"
                    If C2.ToLower = "aktor" Then
                        For Each mController As clSMController In SMController
                            For Each xAktor As clDalmeRex_Aktor In mController.Aktor
                                Console.WriteLine(xAktor.Name)
                            Next
                        Next
                    ElseIf C2.ToLower = "sensor" Then
                        For Each mController As clSMController In SMController
                            For Each xSensor As clDalmeRex_Sensor In mController.Sensor
                                Console.WriteLine(xSensor.Name)
                            Next
                        Next
                    End If

                ' An unrecognised command word, including an empty one, shows the usage text and
                ' returns.
                Case Else
                    Dim sInfo As String = ""
                    sInfo &= "DalmeRex kann über Parameter von externen Programmen gesteuert werden:" & vbNewLine & vbNewLine

                    sInfo &= "Beispiele:" & vbNewLine
                    sInfo &= "DalmeRex.exe Aktor:LichtBadSpiegel=Ein" & vbNewLine
                    sInfo &= "DalmeRex.exe Aktor:LichtKüche=Aus" & vbNewLine
                    sInfo &= "DalmeRex.exe Motor:KücheStrasse=75 (bedeutet auf Position 75% fahren)" & vbNewLine & vbNewLine
                    sInfo &= "DalmeRex.exe Aktor:LichtFlur (gibt den aktuellen Status zurück)" & vbNewLine
                    sInfo &= "DalmeRex.exe Sensor:TempInnen (gibt den aktuellen Wert zurück)" & vbNewLine & vbNewLine

                    sInfo &= "DalmeRex.exe Liste:Aktor (Listet alle angelegten Aktoren auf)" & vbNewLine & vbNewLine
                    sInfo &= "DalmeRex.exe Liste:Sensor (Listet alle angelegten Sensoren auf)" & vbNewLine
                    sInfo &= "DalmeRex.exe stop (Beendet das Programm)"
                    MessageBox.Show(sInfo, "Schnittstellen-Info", MessageBoxButtons.OK)
                    Return
            End Select

            Select Case C1.ToLower
                Case "aktor" 'Aktor soll geschaltet werden
                    ' Switching also needs light parameters for the name; without them nothing is
                    ' switched or printed.
                    Dim LightPar As clLichtParameter = getLichtPar4Aktor(C2)
                    If IsNothing(LightPar) Then Exit Select
                    ' Any nonzero number switches on, so "75" means on, while "0" or "0.0" means
                    ' off.
                    If IsNumeric(C3) Then 'eine numerische Schaltangabe
                        If Val(C3) = 0 Then
                            mAktor.setValue(False)
                        Else
                            mAktor.setValue(True)
                        End If
                    Else
                        Select Case C3.ToLower
                            Case "ein", "true"
                                mAktor.setValue(True)
                            Case "aus", "false"
                                mAktor.setValue(False)
                            ' Any other text, including an empty value, prints the current state
                            ' as "Name=OnOff".
                            Case Else
                                Console.WriteLine(LightPar.Name & "=" & LightPar.OnOff.ToString)
                        End Select
                    End If

                Case "motor" 'Fenster/Jalousie soll geschaltet werden
                    Dim FensterPar As clFensterParameter = getFensterPar4Aktor(C2)
                    If IsNothing(FensterPar) Then Exit Select
                    If IsNumeric(C3) Then 'eine numerische Schaltangabe
                        ' A numeric position is ignored while the ice or wind lock is set.
                        If FensterPar.Ice.Locked Or FensterPar.Wind.Locked = True Then Exit Select
                        ' The current angle is passed back unchanged, so only the position moves,
                        ' with the trigger marked as manual.
                        FensterPar.setMotorPos(CInt(Val(C3)), FensterPar.CurAngle, eTriggerFenster.Hand, eFensterCmd.HandActiv)
                    Else
                        ' A query prints "Name=Pos%", and ";Angle%" is appended only when the
                        ' system has an angle time above zero.
                        Dim Cmd1 As String = FensterPar.Name & "=" & FensterPar.CurPos.ToString & "%"
                        If FensterPar.Sys.AngleTime > 0 Then
                            Cmd1 &= ";" & FensterPar.CurAngle.ToString & "%"
                        End If
                        Console.WriteLine(Cmd1)
                    End If

                Case "sensor" 'Sensor-Status soll abgefragt werden
                    Dim Sensor As clDalmeRex_Sensor = getSensor(C2)
                    If IsNothing(Sensor) Then Exit Select
                    Dim Cmd1 As String = Sensor.Name & "=" & CStr(Sensor.Value)
                    Console.WriteLine(Cmd1)
            End Select

        Catch ex As Exception
            ' An empty context string is passed, so the record holds only the exception itself.
            storeException(ex, "")

        End Try
    End Sub

End Module
