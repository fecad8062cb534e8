' Looks up and sums configuration entries kept in the shared lists RaumPar, FensterPar, LichtPar
' and GrafikPar, writes incoming sensor readings into the matching entries, and wires one click
' handler through WinForms control trees. Every member catches its exceptions, hands them to
' storeException and falls back to a default such as Nothing, -1, an empty list, zero or a new
' clRaumParameter. Room-based window and light queries take a FensterPar or LichtPar entry when
' its Beschreibung contains, ignoring case, any name from getRaumParLikeName. The Etage variants
' loop over RaumPar, test EtageName(r.Etage) against a Like pattern and join the per-room lists.
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports NAudio.Wave
Imports SharpCaster.Services
Imports DalmeRex.modGlobals
Imports System.Runtime.InteropServices
Partial Public Module modTools

    Friend Function getRaumPar4Ventil(ByVal VentilName As String) As clRaumParameter
        Try
            ' Find returns the first entry whose VentilName equals the argument exactly; a miss
            ' falls through to the Nothing return below.
            Dim _retval = RaumPar.Find(Function(r) r.VentilName = VentilName)
            If Not IsNothing(_retval) Then
                Return _retval
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Unlike getRaumPar4Ventil, a miss returns a new clRaumParameter("") instead of Nothing, so
    ''' callers can use the result without a null check.
    ''' </summary>
    Friend Function getRaumPar4Microphone(ByVal MicName As String) As clRaumParameter
        Try
            Dim _retval = RaumPar.Find(Function(r) r.MikrofonName = MicName)
            If Not IsNothing(_retval) Then
                Return _retval
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        ' This fallback object is created fresh on each miss and is not put into RaumPar here.
        Return New clRaumParameter("")
    End Function

    Friend Function getRaumPar4Speaker(ByVal Speaker As String) As clRaumParameter
        Try
            Dim _retval = RaumPar.Find(Function(r) r.SpeakerName = Speaker)
            If Not IsNothing(_retval) Then
                Return _retval
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        ' Same fallback as getRaumPar4Microphone: a new clRaumParameter("") rather than Nothing.
        Return New clRaumParameter("")
    End Function

    Friend Sub updateRaumTemp(ByVal Name As String, ByVal Value As Single)
        Try
            ' A room is chosen when any of its MollierData entries has sensorT equal to Name, so
            ' one sensor can set RaumTemp on several rooms; no match changes nothing.
            For Each r As clRaumParameter In RaumPar.Where(Function(x) x.MollierData.Any(Function(y) y.sensorT = Name))
                r.RaumTemp = Value
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Friend Sub updateRaumPower(ByVal Name As String, ByVal Value As Single)
        Try
            ' Every room whose Power.Sensor equals Name takes the new value, so a shared meter
            ' updates all the rooms it is assigned to.
            For Each r As clRaumParameter In RaumPar.Where(Function(x) x.Power.Sensor = Name)
                r.Power.Wert = Value
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Friend Function getPower4Rooms(ByVal Name As String) As (Power As Single, onoff As Boolean)
        Try
            ' Collects the Power objects of all RaumPar entries whose RaumName equals Name
            ' exactly; several entries may share one RaumName.
            Dim _ls_raeume As List(Of clPower) = (From r As clRaumParameter In RaumPar Where r.RaumName = Name Select r.Power).ToList
            ' Sums Wert over the matches, e.g. two entries with 1.5 and 2.0 give 3.5; no match
            ' gives 0. The onoff element is False on every path.
            Dim _power As Single = If(Not _ls_raeume.Any, 0, _ls_raeume.Sum(Function(p) p.Wert))
            Return (_power, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return (0, False)
    End Function

    Friend Function getPower4Etage(Etage As String) As (Power As Single, onoff As Boolean)
        Try
            ' Same summing as getPower4Rooms, but grouped by EtageName with plain equality, not
            ' the Like pattern used by the Etage-based window and light lookups.
            Dim _ls_raeume As List(Of clPower) = (From r As clRaumParameter In RaumPar Where r.EtageName = Etage Select r.Power).ToList
            Dim _power As Single = If(Not _ls_raeume.Any, 0, _ls_raeume.Sum(Function(p) p.Wert))
            Return (_power, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return (0, False)
    End Function

    Friend Function getHeatingPower() As Single
        Dim _retval As Single = 0
        Try
            ' Adds up Power.CounterDay of every room, not the current Wert readings that
            ' getPower4Rooms sums; an empty RaumPar gives 0.
            _retval = RaumPar.Sum(Function(r) r.Power.CounterDay)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return _retval
    End Function

    Friend Function getFensterPar4Name(Name As String) As clFensterParameter
        Try
            ' The name match here ignores case, while getFensterID4Name compares with =, whose
            ' case handling follows the project's Option Compare setting.
            Dim _retval As clFensterParameter = FensterPar.Find(Function(r) String.Equals(r.Name, Name, StringComparison.OrdinalIgnoreCase))
            If Not IsNothing(_retval) Then
                Return _retval
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function

    Friend Function getFensterID4Name(Name As String) As Integer
        Try
            ' Returns the position of the first entry with that Name, or -1; the index stays valid
            ' only while FensterPar is not reordered or shortened.
            For i = 0 To FensterPar.Count - 1
                If FensterPar.Item(i).Name = Name Then Return i
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return -1
    End Function

    Friend Function getFensterPar4Aktor(AktorName As String) As clFensterParameter
        Try
            Dim _retval As clFensterParameter = FensterPar.Find(Function(r) r.Motor = AktorName)
            If Not IsNothing(_retval) Then
                Return _retval
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function

    Friend Function getFensterPar4Sensor(SensorName As String) As clFensterParameter
        Try
            ' The entry found by its Reed name is returned only if hasSensor is True; otherwise
            ' the result is Nothing even though an entry matched.
            Dim _retval As clFensterParameter = FensterPar.Find(Function(r) r.Reed = SensorName)
            If Not IsNothing(_retval) Then
                If _retval.hasSensor Then
                    Return _retval
                End If
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function

    Friend Function getFensterAktors4Room(RaumName As String) As List(Of clDalmeRex_Aktor)
        Dim _retval As New List(Of clDalmeRex_Aktor)
        Try
            ' These names drive the substring test below; an empty list matches no window.
            Dim _raumnames As List(Of String) = getRaumParLikeName(RaumName)

            For Each r In FensterPar
                ' A window belongs to the room when its Beschreibung contains any of the names,
                ' e.g. a name "bad" matches the Beschreibung "Badezimmer links". Windows whose
                ' Motor has no actor from getAktor are left out.
                If _raumnames.Any(Function(n) r.Beschreibung.ToLower.Contains(n.ToLower)) Then
                    Dim _aktor = getAktor(r.Motor)
                    If _aktor IsNot Nothing Then _retval.Add(_aktor)
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return _retval
    End Function

    Friend Function getFensterAktors4Etage(Etage As String) As List(Of clDalmeRex_Aktor)
        Dim _retval As New List(Of clDalmeRex_Aktor)
        Try
            For Each r In RaumPar
                ' Like treats Etage as a pattern, so "*" selects every floor and "O?" two-letter
                ' names starting with O; a string without wildcards must match whole.
                If EtageName(r.Etage) Like Etage Then
                    ' Results are appended per room, so a window whose Beschreibung matches two
                    ' rooms on the chosen floors appears twice.
                    _retval.AddRange(getFensterAktors4Room(r.Name))
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return _retval
    End Function

    Friend Function getFensterPar4Room(RaumName As String) As List(Of clFensterParameter)
        Dim _retval As New List(Of clFensterParameter)
        Try
            Dim _raumnames As List(Of String) = getRaumParLikeName(RaumName)

            For Each r In FensterPar
                If _raumnames.Any(Function(n) r.Beschreibung.ToLower.Contains(n.ToLower)) Then
                    _retval.Add(r)
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return _retval
    End Function

    Friend Function getFensterPar4Etage(Etage As String) As List(Of clFensterParameter)
        Dim _retval As New List(Of clFensterParameter)
        Try
            For Each r In RaumPar
                If EtageName(r.Etage) Like Etage Then
                    ' Same floor walk as getFensterAktors4Etage, collecting FensterPar entries
                    ' instead of actors.
                    _retval.AddRange(getFensterPar4Room(r.Name))
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return _retval
    End Function

    Friend Function getFensterNames4Room(RaumName As String) As List(Of String)
        Dim _retval As New List(Of String)
        Try
            Dim _raumnames As List(Of String) = getRaumParLikeName(RaumName)

            For Each r In FensterPar
                If _raumnames.Any(Function(n) r.Beschreibung.ToLower.Contains(n.ToLower)) Then
                    _retval.Add(r.Name)
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return _retval
    End Function

    Friend Function getFensterNames4Etage(Etage As String) As List(Of String)
        Dim _retval As New List(Of String)
        Try
            For Each r In RaumPar
                If EtageName(r.Etage) Like Etage Then
                    ' Same floor walk, collecting window names; repeats are kept.
                    _retval.AddRange(getFensterNames4Room(r.Name))
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return _retval
    End Function

    Friend Function getLichtNames4Etage(Etage As String, state As Boolean) As List(Of String)
        Dim _retval As New List(Of String)
        Try
            For Each r In RaumPar
                If EtageName(r.Etage) Like Etage Then
                    ' state is passed through, so only lights whose OnOff equals it are listed for
                    ' each matching room.
                    _retval.AddRange(getLichtNames4Room(r.Name, state))
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return _retval
    End Function

    Friend Function getLichtNames4Room(RaumName As String, state As Boolean) As List(Of String)
        Dim _retval As New List(Of String)
        Try
            Dim _raumnames As List(Of String) = getRaumParLikeName(RaumName)
            For Each r In LichtPar
                If _raumnames.Any(Function(n) r.Beschreibung.ToLower.Contains(n.ToLower)) Then
                    ' Only lights whose current OnOff equals state are listed; state True gives
                    ' the lights that are on now.
                    If state = r.OnOff Then _retval.Add(r.Name)
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return _retval
    End Function

    ''' <summary>
    ''' Picks the room's lights whatever their state now, so a delayed command switches them as
    ''' they are when it runs. Switching off takes every light; switching on only the main lights.
    ''' </summary>
    Friend Function getLichtAktors4Room(RaumName As String, newState As Boolean) As List(Of clDalmeRex_Aktor)
        Dim _retval As New List(Of clDalmeRex_Aktor)
        Try
            Dim _raumnames As List(Of String) = getRaumParLikeName(RaumName)

            For Each r In LichtPar
                If _raumnames.Any(Function(n) r.Beschreibung.ToLower.Contains(n.ToLower)) Then
                    ' Lights whose Aktor name gives no actor from getAktor are skipped whatever
                    ' newState is.
                    Dim _aktor = getAktor(r.Aktor)
                    If _aktor IsNot Nothing Then
                        If Not newState Then
                            'add all
                            _retval.Add(_aktor)
                        Else
                            'add only main switches
                            If newState AndAlso r.isMainLight Then _retval.Add(_aktor)
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return _retval
    End Function

    ''' <summary>
    ''' onlyMainLight is passed on as newState. True selects the main lights; False selects every
    ''' light.
    ''' </summary>
    Friend Function getLichtAktors4Etage(Etage As String, onlyMainLight As Boolean) As List(Of clDalmeRex_Aktor)
        Dim _retval As New List(Of clDalmeRex_Aktor)
        Try
            For Each r In RaumPar
                If EtageName(r.Etage) Like Etage Then
                    ' Repeats for one room are kept, as in the other Etage lookups.
                    _retval.AddRange(getLichtAktors4Room(r.Name, onlyMainLight))
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return _retval
    End Function

    Friend Function getLichtPar4Name(Name As String) As clLichtParameter
        Try
            ' Case is ignored here, unlike the = comparison in getLichtID4Name.
            Dim _retval As clLichtParameter = LichtPar.Find(Function(q) String.Equals(q.Name, Name, StringComparison.OrdinalIgnoreCase))
            If Not IsNothing(_retval) Then
                Return _retval
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function

    Friend Function getLichtID4Name(Name As String) As Integer
        Try
            For i = 0 To LichtPar.Count - 1
                ' Index of the first light with that Name, or -1 if none.
                If LichtPar.Item(i).Name = Name Then Return i
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return -1
    End Function

    Friend Function getLichtPar4Aktor(AktorName As String) As clLichtParameter
        Try
            ' First light whose Aktor equals AktorName exactly, or Nothing.
            Dim _retval As clLichtParameter = LichtPar.Find(Function(q) q.Aktor = AktorName)
            If Not IsNothing(_retval) Then
                Return _retval
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function

    Friend Function getGrafikPar4Sensor(SensorName As String) As clGrafikParameter
        Try
            ' First GrafikPar entry bound to this sensor name, or Nothing.
            Dim _retval As clGrafikParameter = GrafikPar.Find(Function(r) r.Sensor = SensorName)
            If Not IsNothing(_retval) Then
                Return _retval
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function

    Friend Function getGrafikPar4Aktor(AktorName As String) As clGrafikParameter
        Try
            ' First GrafikPar entry bound to this actor name, or Nothing.
            Dim _retval As clGrafikParameter = GrafikPar.Find(Function(r) r.Aktor = AktorName)
            If Not IsNothing(_retval) Then
                Return _retval
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function

    Friend Sub LichtAutomatic(Name As String, PortTyp As ePortTyp, OnOff As Boolean)
        Try
            ' The whole pass is skipped while SystemBoot is set or light automation is off in
            ' cMasterAutomatik; Or evaluates both sides.
            If SystemBoot Or Not cMasterAutomatik.Licht Then Exit Sub

            ' Every LichtPar entry is handed the same port event, with Name, PortTyp and OnOff as
            ' they came.
            For Each l As clLichtParameter In LichtPar
                l.CopyPortAction(Name, PortTyp, OnOff)
            Next

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Friend Sub updateLichtPower(ByVal Name As String, ByVal Value As Single)
        Try
            For i = 0 To LichtPar.Count - 1
                If LichtPar.Item(i).Power.Sensor = Name Then
                    ' The element is read, changed and stored back at the same index, which keeps
                    ' the list current even if clLichtParameter were a value type.
                    Dim _LichtPar As clLichtParameter = LichtPar.Item(i)
                    _LichtPar.Power.Wert = Value
                    LichtPar.Item(i) = _LichtPar
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Friend Function getPower4Lights(Name As String) As (Power As Single, onoff As Boolean)
        Dim sumPower As Single = 0
        Dim onoff As Boolean = False
        Try
            For Each _licht In LichtPar
                ' A light counts when Name is one of its NickNames or when its Name fits Name used
                ' as a Like pattern. onoff then means that at least one light matched, not that
                ' one is switched on.
                If _licht.NickNames.Contains(Name) Or _licht.Name Like Name Then
                    sumPower += _licht.Power.Wert
                    onoff = True
                End If
            Next

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return (sumPower, onoff)
    End Function

    Public Sub setFormGlobals(ctrl As Control)
        ' Click wiring runs before setColor. Calling this twice on one control attaches the
        ' handler twice.
        AddGlobalClickHandler(ctrl)
        setColor(ctrl)
    End Sub

    Private Sub AddGlobalClickHandler(parentControl As Control)
        Try
            ' A control whose exact type is in NonGlobalClickControls is skipped together with all
            ' its children; derived types are not skipped.
            If NonGlobalClickControls.Any(Function(t) t Is parentControl.GetType) Then Exit Sub
            AddHandler parentControl.Click, AddressOf GlobalClickHandler

            For Each ctrl As Control In parentControl.Controls
                ' Leaf controls get the handler here, and containers get it from their own
                ' recursive call, so each control that is not excluded is wired once per call.
                If Not ctrl.HasChildren AndAlso Not NonGlobalClickControls.Any(Function(t) t Is ctrl.GetType) Then
                    AddHandler ctrl.Click, AddressOf GlobalClickHandler
                End If

                If ctrl.HasChildren Then AddGlobalClickHandler(ctrl)
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub GlobalClickHandler(sender As Object, e As EventArgs)
        ' A click on any wired control brings the application window to the front.
        ApplicationBringToFront()
    End Sub

End Module
