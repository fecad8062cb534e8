' Finds actors, sensors and macros by name, function, port or IR code, builds the name lists that
' selection controls bind to, and carries a renamed actor or audio device into every setting that
' refers to it. Each lookup walks the global SMController list in order, controller by controller,
' and returns the first match. Errors are passed to storeException, and the caller then gets
' Nothing, an empty or partial list, or the fallback. The rename routines ask the user about each
' place that uses the old name through queryChangeDialog. They refresh the affected forms on their
' UI threads.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Sharpcaster.Channels
Imports DalmeRex.modMultimedia
Imports System.Net.Mail
Imports System.Runtime.InteropServices
Imports System.Diagnostics.Eventing.Reader
Imports System.Windows.Ink
Imports CSCore
Imports DalmeRex.modSpeechAnalyser
Imports DalmeRex.modIPCAM
Imports System.ComponentModel.DataAnnotations
Imports DalmeRex.frmIPCAM
Imports System.Web.Configuration
Imports System.Xml.XPath
Imports System.Web
Imports System.Windows.Automation

Partial Public Module modTools

    ''' <summary>
    ''' Replaces oldName with newName wherever a room uses it as speaker or microphone, asking once
    ''' per match. The one answer variable is passed to every prompt. Cancel stops at once, and
    ''' rooms already changed keep the new name.
    ''' </summary>
    Public Sub editControllerName(oldName As String, newName As String)

        Try

            If oldName = newName Then Exit Sub

            Dim answer As DialogResult = DialogResult.None

            For i = 0 To RaumPar.Count - 1
                If RaumPar(i).Speaker = oldName Then

                    queryChangeDialog(answer, "Raum-Lautsprecher: " & RaumPar(i).Name)
                    If answer = DialogResult.Cancel Then Exit Sub
                    If answer = DialogResult.Yes Then

                        ' Copies the element, changes it and writes it back, so the change is kept
                        ' even if clRaumParameter is a value type whose indexer returns a copy.
                        Dim RaumParTemp As clRaumParameter = RaumPar(i)
                        RaumParTemp.Speaker = newName
                        RaumPar(i) = RaumParTemp

                    End If

                End If

                If RaumPar(i).Microphone = oldName Then

                    queryChangeDialog(answer, "Raum-Mikrofon: " & RaumPar(i).Name)
                    If answer = DialogResult.Cancel Then Exit Sub
                    If answer = DialogResult.Yes Then

                        Dim RaumParTemp As clRaumParameter = RaumPar(i)
                        RaumParTemp.Microphone = newName
                        RaumPar(i) = RaumParTemp

                    End If

                End If
            Next


        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the speaker of the named room. The fallback is returned for an empty room name, an
    ''' unknown room, a room with a blank speaker, or an error.
    ''' </summary>
    Friend Function getAudioDevice4Room(Room As String, Optional fallback As String = "") As String

        Try

            If String.IsNullOrWhiteSpace(Room) Then Return fallback

            Dim RaumPar As clRaumParameter = getRaumPar4Name(Room)
            If RaumPar IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(RaumPar.Speaker) Then
                Return RaumPar.Speaker
            End If

        Catch ex As Exception
            storeException(ex)
        End Try

        Return fallback

    End Function

    ''' <summary>
    ''' Matches the name ordinally, ignoring case, so "Lampe" finds an actor named "LAMPE". If
    ''' several controllers have an actor with that name, the first in SMController order wins.
    ''' </summary>
    Public Function getAktor(name As String) As clDalmeRex_Aktor

        Try

            If String.IsNullOrEmpty(name) Then Return Nothing

            For Each c In SMController
                For Each A In c.Aktor
                    If name.Equals(A.Name, StringComparison.OrdinalIgnoreCase) Then Return A
                Next A
            Next

        Catch ex As Exception
            storeException(ex)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Returns the first actor with this function in controller order, so it is only useful for
    ''' functions that one actor holds.
    ''' </summary>
    Public Function getAktor(func As eAktorFunktion) As clDalmeRex_Aktor

        Try

            For Each c In SMController
                For Each A In c.Aktor
                    If A.Funktion = func Then Return A
                Next A
            Next

        Catch ex As Exception
            storeException(ex)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Searches only the given controller. The first actor on the port is returned whatever its
    ''' function.
    ''' </summary>
    Public Function getAktor(smCtrl As clSMController, Port As Integer) As clDalmeRex_Aktor

        Try

            If smCtrl Is Nothing Then Return Nothing
            For Each A In smCtrl.Aktor
                If A.Port = Port Then Return A
            Next A

        Catch ex As Exception
            storeException(ex)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' An empty func array accepts any function on the port. A func of Nothing makes Count throw,
    ''' which is caught, and Nothing is returned.
    ''' </summary>
    Public Function getAktor(smCtrl As clSMController, Port As Integer, func() As eAktorFunktion) As clDalmeRex_Aktor

        Try

            If smCtrl Is Nothing Then Return Nothing
            For Each A In smCtrl.Aktor
                If A.Port = Port Then
                    If (func.Count = 0) OrElse func.Contains(A.Funktion) Then Return A
                End If
            Next A

        Catch ex As Exception
            storeException(ex)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' An actor matches only when both its IR protocol and its IR code equal those of IR.
    ''' </summary>
    Public Function getAktor(smCtrl As clSMController, IR As ESP_IR_) As clDalmeRex_Aktor

        Try

            If (smCtrl Is Nothing) OrElse (IR Is Nothing) Then Return Nothing
            For Each A In smCtrl.Aktor
                If A.IR.Protocol = IR.Protocol AndAlso A.IR.Code = IR.Code Then Return A
            Next A

        Catch ex As Exception
            storeException(ex)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Does a case-insensitive substring search with the VB Like operator. For example, "Lamp"
    ''' becomes "*lamp*" and matches "Wohnzimmer Lampe". Characters such as ?, # and [ in the filter
    ''' act as Like wildcards. filter must not be Nothing, because it is lowered before the Try.
    ''' </summary>
    Public Function getMatchedAktors(filter As String) As List(Of clDalmeRex_Aktor)

        Dim ret As New List(Of clDalmeRex_Aktor)

        filter = $"*{filter.ToLower}*"

        Try

            For Each c In SMController
                For Each A In c.Aktor
                    If A.Name.ToLower Like filter Then
                        ret.Add(A)
                    End If
                Next A
            Next


        Catch ex As Exception
            storeException(ex)
        End Try

        Return ret

    End Function

    Public Function getAktorList() As List(Of String)

        Dim ret As New List(Of String)

        Try

            For Each c In SMController
                For Each A In c.Aktor
                    ' Lists every actor except motors, which getMotorList returns instead. The
                    ' result is sorted with the default string comparer.
                    If Not A.Funktion = eAktorFunktion.Motor Then
                        ret.Add(A.Name)
                    End If
                Next A
            Next

            ret.Sort()

        Catch ex As Exception
            storeException(ex)
        End Try

        Return ret

    End Function

    Public Function getMotorList() As List(Of String)

        Dim ret As New List(Of String)

        Try

            For Each c In SMController
                For Each A In c.Aktor
                    If A.Funktion = eAktorFunktion.Motor Then
                        ret.Add(A.Name)
                    End If
                Next A
            Next

            ret.Sort()

        Catch ex As Exception
            storeException(ex)
        End Try

        Return ret

    End Function

    Public Function getMacroList() As List(Of String)

        Dim ret As New List(Of String)

        Try

            ' Sorted alphabetically, unlike mm_MacroList in refreshAktorDataSource, which keeps
            ' the order of Macro.
            For Each Mac In Macro
                ret.Add(Mac.Name)
            Next

            ret.Sort()

        Catch ex As Exception
            storeException(ex)
        End Try

        Return ret

    End Function


    ''' <summary>
    ''' Rebuilds the lists behind the shared actor binding sources and the macro name list. Call it
    ''' after actors, radio favorites or macros change.
    ''' </summary>
    Public Sub refreshAktorDataSource()

        Try
            'Aktor

            Dim AktorListAll As New List(Of String)
            Dim AktorListEinAus As New List(Of String)
            Dim AktorListMotor As New List(Of String)
            Dim AktorListIRcmd As New List(Of String)
            Dim AktorListRadio As New List(Of String)

            ' "---" is the first entry of every list except the IR command list, so a control can
            ' show no choice.
            AktorListAll.Add("---")
            AktorListEinAus.Add("---")
            AktorListMotor.Add("---")
            AktorListRadio.Add("---")

            For Each C In SMController
                For Each A In C.Aktor
                    ' Select Case True takes the first Case that holds. On/off and External actors
                    ' go to the on/off list, motors to the motor list and IR commands to the IR
                    ' list; other functions appear only in the all list.
                    Select Case True
                        Case OnOffAktors.Contains(A.Funktion), A.Funktion = eAktorFunktion.External : AktorListEinAus.Add(A.Name)
                        Case A.Funktion = eAktorFunktion.Motor : AktorListMotor.Add(A.Name)
                        Case A.Funktion = eAktorFunktion.IRcmd : AktorListIRcmd.Add(A.Name)
                    End Select
                    ' Every actor goes into the all list, whichever case matched above.
                    AktorListAll.Add(A.Name)
                Next A
            Next C

            For Each s As clsRadioStation In modMultimedia.RadioFavorits
                ' Radio entries are station URLs, not station names.
                AktorListRadio.Add(s.url)
            Next

            ' New list objects are assigned, so bound controls reload rather than see edits to an
            ' old list.
            dataSourceAktorAll.DataSource = AktorListAll
            dataSourceAktorEinAus.DataSource = AktorListEinAus
            dataSourceAktorMotor.DataSource = AktorListMotor
            dataSourceAktorIRcmd.DataSource = AktorListIRcmd
            dataSourceAktorRadio.DataSource = AktorListRadio

            modGlobals.mm_MacroList.Clear()
            For i = 0 To Macro.Count - 1
                modGlobals.mm_MacroList.Add(Macro(i).Name)
            Next

        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Carries an actor rename through heating valves, window motors, light automation copy
    ''' targets, light actors, macros, the circuit diagram and assistant rules, in that order,
    ''' asking once for each match. It returns True when the walk finishes, including when oldName
    ''' equals newName.
    ''' </summary>
    Public Function editAktorName(oldName As String, newName As String) As Boolean

        Dim answer As DialogResult = DialogResult.None
        Dim macroChanged As Boolean = False
        Dim NameChanged As Boolean = False

        Try

            ' Cancel at any prompt returns False but keeps every change already accepted. False is
            ' also returned after a caught exception. Matches are copied with ToArray before
            ' prompting, so each loop works on a fixed set.
            If oldName = newName Then Return True

            'Schaue die Heiz-Ventile durch
            For Each rPar In RaumPar.Where(Function(r) (r.VentilName = oldName)).ToArray()

                queryChangeDialog(answer, "Heiz-Ventil: " & rPar.Name)
                If answer = DialogResult.Cancel Then Return False
                If answer = DialogResult.Yes Then
                    rPar.VentilName = newName
                    NameChanged = True
                End If

            Next

            'Schaue die Fenster-Motoren durch
            For Each fPar In FensterPar.Where(Function(f) (f.Motor = oldName)).ToArray()

                queryChangeDialog(answer, "Fenster-Motor: " & fPar.Name)
                If answer = DialogResult.Cancel Then Return False
                If answer = DialogResult.Yes Then
                    fPar.Motor = newName
                    NameChanged = True
                End If

            Next

            'Schaue die Licht-Automatikn durch
            For Each fx In LichtPar.Where(Function(x) (x.fx.CopyAktor = oldName)).ToArray()

                queryChangeDialog(answer, "Licht-Automatik: " & fx.Name)
                If answer = DialogResult.Cancel Then Return False
                If answer = DialogResult.Yes Then
                    fx.fx.CopyAktor = newName
                    NameChanged = True
                End If

            Next

            'Schaue die Licht-Aktoren durch
            For Each fx In LichtPar.Where(Function(x) (x.Aktor = oldName)).ToArray()

                queryChangeDialog(answer, "Licht-Aktor: " & fx.Name)
                If answer = DialogResult.Cancel Then Return False
                If answer = DialogResult.Yes Then
                    fx.Aktor = newName
                    NameChanged = True
                End If

            Next

            ' Runs only if a valve, motor or light entry changed. It uses Invoke so
            ' refreshSimulationDevices runs on the thread that owns frmHaus. Macro renames below
            ' set NameChanged after this check, so they do not trigger it.
            If NameChanged Then
                public_frmHaus.Invoke(Sub()
                                          public_frmHaus.csHausSimulator.refreshSimulationDevices()
                                      End Sub)
            End If

            'Schaue die Macros durch
            For Each Mac In Macro.Where(Function(m) m.macAktor.Any(Function(act) act.Aktor = oldName))

                queryChangeDialog(answer, "Macro: " & Mac.Name)
                If answer = DialogResult.Cancel Then Return False
                If answer = DialogResult.Yes Then
                    ' One Yes renames every entry of this macro that refers to oldName, not just
                    ' the first one.
                    For Each mA In Mac.macAktor.Where(Function(act) (act.Aktor = oldName))
                        mA.Aktor = newName
                        NameChanged = True
                    Next
                    macroChanged = True
                End If

            Next

            ' Rebuilds the macro tree on the multimedia form's UI thread, but only if at least one
            ' macro was accepted.
            If macroChanged Then
                public_frmMultimedia.Invoke(Sub()
                                                public_frmMultimedia.macTreeViewInit()
                                            End Sub)
            End If

            ' isUsedAktor returns a pair: Item1 tells whether the diagram uses the name, and Item2
            ' is the text shown in the prompt.
            Dim used = public_frmSchaltplan.csSchaltplanEditor.isUsedAktor(oldName)
            If used.Item1 Then
                queryChangeDialog(answer, "Schaltplan: " & used.Item2)
                If answer = DialogResult.Cancel Then Return False
                If answer = DialogResult.Yes Then
                    ' Both actor and sensor references are renamed, because the diagram may use
                    ' the same name for either kind of element.
                    public_frmSchaltplan.csSchaltplanEditor.renameAktor(oldName, newName)
                    public_frmSchaltplan.csSchaltplanEditor.renameSensor(oldName, newName)
                End If
            End If

            ' Each assistant rule that targets oldName gets its own prompt.
            For Each sar In SpeechAssiRules
                If sar.AktorName = oldName Then
                    queryChangeDialog(answer, "Assistent-Regel: " & sar.Name)
                    If answer = DialogResult.Cancel Then Return False
                    If answer = DialogResult.Yes Then
                        sar.AktorName = newName
                    End If
                End If
            Next

        Catch ex As Exception
            storeException(ex)
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Parses an actor function from text. A numeric string is converted directly, so "3" gives 3
    ''' even if no member has that value. Otherwise the string must exactly match a member name,
    ''' with case counting. Anything else gives OnOff, including Nothing, whose IsDefined call
    ''' throws and is caught.
    ''' </summary>
    Public Function getAktorFunktion(str As String) As eAktorFunktion

        Try

            Dim ret As eAktorFunktion = eAktorFunktion.OnOff

            If IsNumeric(str) Then Return CInt(str)
            If [Enum].IsDefined(GetType(eAktorFunktion), str) Then Return CInt([Enum].Parse(GetType(eAktorFunktion), str))

        Catch ex As Exception
            storeException(ex)
        End Try

        Return eAktorFunktion.OnOff

    End Function

    ''' <summary>
    ''' Matches the name ordinally, ignoring case, and returns the first sensor with it in
    ''' controller order, like getAktor by name.
    ''' </summary>
    Public Function getSensor(SensorName As String) As clDalmeRex_Sensor

        Try

            If String.IsNullOrEmpty(SensorName) Then Return Nothing

            For Each C In SMController
                For Each S In C.Sensor
                    If SensorName.Equals(S.Name, StringComparison.OrdinalIgnoreCase) Then Return S
                Next S
            Next

        Catch ex As Exception
            storeException(ex)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Returns the first sensor with this function in controller order.
    ''' </summary>
    Public Function getSensor(func As eSensorFunktion) As clDalmeRex_Sensor

        Try

            For Each C In SMController
                For Each S In C.Sensor
                    If S.Funktion = func Then Return S
                Next S
            Next

        Catch ex As Exception
            storeException(ex)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' An empty func array accepts any sensor on the port. A func of Nothing throws inside the Try,
    ''' and Nothing is returned.
    ''' </summary>
    Public Function getSensor(smCtrl As clSMController, Port As Integer, func() As eSensorFunktion) As clDalmeRex_Sensor

        Try

            If smCtrl Is Nothing Then Return Nothing
            For Each S In smCtrl.Sensor
                If S.Port = Port Then
                    If (func.Count = 0) OrElse func.Contains(S.Funktion) Then Return S
                End If
            Next S

        Catch ex As Exception
            storeException(ex)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Uses VB string equality, which is case-sensitive unless Option Compare Text is set.
    ''' </summary>
    Public Function getSensor(smCtrl As clSMController, OneWireID As String) As clDalmeRex_Sensor

        Try

            If smCtrl Is Nothing Then Return Nothing
            For Each S In smCtrl.Sensor
                If S.OneWireID = OneWireID Then Return S
            Next S

        Catch ex As Exception
            storeException(ex)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' A sensor matches only when both its IR code and its IR protocol equal those of IR, the same
    ''' rule the actor IR lookup uses.
    ''' </summary>
    Public Function getSensor(smCtrl As clSMController, IR As ESP_IR_) As clDalmeRex_Sensor

        Try

            If (smCtrl Is Nothing) OrElse (IR Is Nothing) Then Return Nothing
            For Each S In smCtrl.Sensor
                If S.IR.Code = IR.Code AndAlso S.IR.Protocol = IR.Protocol Then Return S
            Next S

        Catch ex As Exception
            storeException(ex)
        End Try

        Return Nothing

    End Function


End Module
