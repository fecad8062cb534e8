''' <summary>
''' Holds the state of a heating system: setpoints and switches from the UI, sensor temperatures,
''' actuator states, and weekly time programs for heating, hot water and circulation. Each setter
''' stores its value first and then, if the matching form exists, copies it into that form's
''' controls, so the class keeps working with no form open. Errors inside the Try blocks are passed
''' to storeException instead of being thrown. Sensor readings arrive through setSensorFeedBack,
''' which routes them by sensor function to the per-temperature setters. Each actuator setter looks
''' up its actor, refreshes the heating form, the diagram and the circuit diagram, and records the
''' new state last. When a heating program or the selection changes, RaumTimeProgChanged merges the
''' room programs and marks the times where the active heating program runs without any room
''' program.
''' </summary>
Public Class class_Heizung

    ''' <summary>
    ''' Set to True by the actuator setters (setHeizStabState excepted); nothing in this class sets
    ''' it back to False.
    ''' </summary>
    Public Property ParameterChanged As Boolean
    Friend Property SchaltPunktMittel As Single
    Friend Property HeizungSetOn As Boolean
    Friend Property HeizungSetOff As Boolean
    ''' <summary>
    ''' The Sole temperatures are written directly by setSensorFeedBack with no display update, so 5
    ''' is held until the first reading arrives.
    ''' </summary>
    Public Property TempSoleVorlauf As Single = 5
    Public Property TempSoleRücklauf As Single = 5

#Region "Properties"
    'Globale Parameter
    Private Property m_HeizTakt As Integer
    Private Property m_SonneAIFaktor As Integer
    Private Property m_TempAIFaktor As Integer
    Private Property m_VorhersageAIFaktor As Integer
    Private Property m_WasserDelta As Integer
    Private Property m_HeizStabGrenzTemp As Integer
    Private Property m_HeizStabTakt As Integer

    'Gemeinsame Zeitsteuerungen
    Private ReadOnly m_HeizTimeProgs(2) As List(Of clTimeProgItemTimes)
    Private Property m_ZirkTimeProgs As List(Of clTimeProgItemTimes)
    Private Property m_BrauchWasserTimeProgs As List(Of clTimeProgItemTimes)
    ''' <summary>
    ''' Merged room programs built by RaumTimeProgChanged. The constructor does not create this
    ''' list, so it stays Nothing until that method has run with the heating form open.
    ''' </summary>
    Private Property m_GhostTimeProgs As List(Of clTimeProgItemTimes)

    'Allgemeine Ausgänge
    Private Property m_HeizungIsOn As Boolean
    ''' <summary>
    ''' These output flags, and the pump flags below, are written only as the last step of their
    ''' setters. Each setter first compares the old value with the new one to decide whether to add
    ''' a diagram point.
    ''' </summary>
    Private Property m_HeizStabIsOn As Boolean
    Private Property m_BrauchWasserIsOn As Boolean

    'Pumpen Ausgänge
    Private Property m_HeizPumpe As Boolean
    Private Property m_SolePumpe As Boolean
    Private Property m_LadePumpe As Boolean
    Private Property m_ZirkPumpe As Boolean


    'Einänge
    Private Property m_TempIstInnen As Single = 20
    ''' <summary>
    ''' The readings start at these defaults (20 degrees, hot water 80) and keep them until the
    ''' first sensor value arrives through setSensorFeedBack. Displays and the outside-limit check
    ''' therefore see these numbers first.
    ''' </summary>
    Private Property m_TempIstAussen As Single = 20
    Private Property m_TempIstHeizVorlauf As Single = 20
    Private Property m_TempIstHeizRuecklauf As Single = 20
    Private Property m_TempIstBrauchwasser As Single = 80

    'UI Sollwerte
    Private Property m_TempGrenzAussen As Single
    Private Property m_TempMaxHeizVorlauf As Single
    Private Property m_TempSollTag As Single
    Private Property m_TempSollNacht As Single
    Private Property m_TempSollBrauchWasserNacht As Single
    Private Property m_TempSollBrauchWasserTag As Single

    'UI Schalter
    Private Property m_TimeProgHeiz As Integer = 0
    ''' <summary>
    ''' These UI switches change only through their set methods, which also move the matching on/off
    ''' control on the heating form.
    ''' </summary>
    Private Property m_HeizungOnOff As Boolean
    Private Property m_BrauchWasserOnOff As Boolean
    Private Property m_ZirkOnOff As Boolean

#End Region

    ''' <summary>
    ''' Creates empty lists for the three heating programs, for circulation and for hot water; the
    ''' ghost list is left unset.
    ''' </summary>
    Public Sub New()

        Try
            'Raum Zeitsteuerungen initialiseren

            For I As Integer = 0 To m_HeizTimeProgs.Length - 1
                m_HeizTimeProgs(I) = New List(Of clTimeProgItemTimes)
            Next
            m_ZirkTimeProgs = New List(Of clTimeProgItemTimes)
            m_BrauchWasserTimeProgs = New List(Of clTimeProgItemTimes)
        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

#Region "temperatur IO handling"

    ''' <summary>
    ''' Write-only flags: each setter stores its half and recomputes isTempControllerRead as inside
    ''' AND outside, so that value becomes True only once both temperatures have been read. Within
    ''' this class both flags are only ever set to True.
    ''' </summary>
    Private WriteOnly Property isTempInSideRead As Boolean
        Set(value As Boolean)
            m_isTempInSideRead = value
            isTempControllerRead = m_isTempInSideRead And m_isTempOutSideRead
        End Set
    End Property
    Private WriteOnly Property isTempOutSideRead As Boolean
        Set(value As Boolean)
            m_isTempOutSideRead = value
            isTempControllerRead = m_isTempInSideRead And m_isTempOutSideRead
        End Set
    End Property
    Private Property m_isTempInSideRead As Boolean = False
    Private Property m_isTempOutSideRead As Boolean = False
#End Region


    ''' <summary>
    ''' Replaces the list in one program slot. The form's time control is refreshed only when the
    ''' slot is the active program and updTimeControl is True; passing False leaves the control as
    ''' it is. An index outside 0 to 2 raises inside the Try and is logged. RaumTimeProgChanged runs
    ''' after the Try in every case, so the error periods are recomputed even if the UI update
    ''' failed.
    ''' </summary>
    Public Sub setHeizTimeProgs(Index As Integer, value As List(Of clTimeProgItemTimes), Optional updTimeControl As Boolean = True)
        Try
            m_HeizTimeProgs(Index) = value
            If Index = m_TimeProgHeiz Then
                If public_frmHeizung IsNot Nothing And updTimeControl Then
                    public_frmHeizung.csTimeProgHeiz.TimeProgs = m_HeizTimeProgs(Index)
                End If
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
        RaumTimeProgChanged()
    End Sub

    ''' <summary>
    ''' Default property: Me(i) returns the stored list of heating program i itself, so changes made
    ''' through it change the program.
    ''' </summary>
    Default Public ReadOnly Property HeizTimeProg(Index As Integer) As List(Of clTimeProgItemTimes)
        Get
            Return m_HeizTimeProgs(Index)
        End Get
    End Property

    ''' <summary>
    ''' ToList builds a new outer list on each call, but its elements are the same inner lists the
    ''' array holds. Adding or removing entries in the returned list does not touch the array;
    ''' editing an inner list does.
    ''' </summary>
    Public ReadOnly Property HeizTimeProgs As List(Of List(Of clTimeProgItemTimes))
        Get
            Return m_HeizTimeProgs.ToList
        End Get
    End Property

    ''' <summary>
    ''' Stores the hot-water program by reference. Unlike setHeizTimeProgs, it does not trigger
    ''' RaumTimeProgChanged.
    ''' </summary>
    Public Sub setBrauchWasserTimeProgs(value As List(Of clTimeProgItemTimes), Optional updTimeControl As Boolean = True)
        Try
            m_BrauchWasserTimeProgs = value
            If public_frmHeizung IsNot Nothing And updTimeControl Then
                public_frmHeizung.csTimeProgBrauchWasser.TimeProgs = m_BrauchWasserTimeProgs
            End If
        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub
    Public ReadOnly Property BrauchWasserTimeProgs As List(Of clTimeProgItemTimes)
        Get
            Return m_BrauchWasserTimeProgs
        End Get
    End Property

    ''' <summary>
    ''' Stores the circulation program by reference and, unless updTimeControl is False, shows it in
    ''' the form's circulation control.
    ''' </summary>
    Public Sub setZirkTimeProgs(value As List(Of clTimeProgItemTimes), Optional updTimeControl As Boolean = True)
        Try
            m_ZirkTimeProgs = value
            If public_frmHeizung IsNot Nothing And updTimeControl Then
                public_frmHeizung.csTimeProgZirk.TimeProgs = m_ZirkTimeProgs
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    Public ReadOnly Property ZirkTimeProgs As List(Of clTimeProgItemTimes)
        Get
            Return m_ZirkTimeProgs
        End Get
    End Property

    ''' <summary>
    ''' Besides updating the spin control, refreshes the heating image, because updInfoFormHeizImage
    ''' compares the outside temperature with this limit.
    ''' </summary>
    Public Sub setTempGrenzAussen(value As Single)
        Try
            m_TempGrenzAussen = value
            If public_frmHeizung IsNot Nothing Then
                public_frmHeizung.csUpDown_TempGrenzAussen.Value = value
                updInfoFormHeizImage()
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    Public ReadOnly Property TempGrenzAussen As Single
        Get
            Return m_TempGrenzAussen
        End Get
    End Property

    Public Sub setTempMaxHeizVorlauf(value As Single)
        Try
            m_TempMaxHeizVorlauf = value
            If public_frmHeizung IsNot Nothing Then
                public_frmHeizung.csUpDown_TempMaxHeizVorlauf.Value = value
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    Public ReadOnly Property TempMaxHeizVorlauf As Single
        Get
            Return m_TempMaxHeizVorlauf
        End Get
    End Property

    ''' <summary>
    ''' Selects the active heating program. With the form open, the stored index is passed to
    ''' setLimit with 0 and the last radio-button index before it is used. The radio button and time
    ''' control are then updated through BeginInvoke on the form's thread. RaumTimeProgChanged
    ''' recomputes the error periods against the new selection. Without the form, only the field
    ''' changes and no recomputation happens.
    ''' </summary>
    Public Sub setTimeProgHeiz(value As Integer)
        Try
            m_TimeProgHeiz = value
            If public_frmHeizung IsNot Nothing Then
                setLimit(m_TimeProgHeiz, 0, public_frmHeizung.rb_TimeProgHeiz.Count - 1)
                ' The lambda reads m_TimeProgHeiz when it runs, not when it is queued, so another
                ' call made before it executes changes which program is shown.
                public_frmHeizung.BeginInvoke(Sub()
                                                  public_frmHeizung.rb_TimeProgHeiz(m_TimeProgHeiz).Checked = True
                                                  public_frmHeizung.csTimeProgHeiz.TimeProgs = Me(m_TimeProgHeiz)
                                              End Sub)
                RaumTimeProgChanged()
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    Public ReadOnly Property TimeProgHeiz As Integer
        Get
            Return m_TimeProgHeiz
        End Get
    End Property

    Public Sub setHeizungOnOff(value As Boolean)
        Try
            m_HeizungOnOff = value
            If public_frmHeizung IsNot Nothing Then
                public_frmHeizung.csOnOff_Heizung.Value = value
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    Public ReadOnly Property HeizungOnOff As Boolean
        Get
            Return m_HeizungOnOff
        End Get
    End Property

    Public Sub setBrauchWasserOnOff(value As Boolean)
        Try
            m_BrauchWasserOnOff = value
            If public_frmHeizung IsNot Nothing Then
                public_frmHeizung.csOnOff_BrauchWasser.Value = value
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Public ReadOnly Property BrauchWasserOnOff As Boolean
        Get
            Return m_BrauchWasserOnOff
        End Get
    End Property

    Public Sub setZirkOnOff(value As Boolean)
        Try
            m_ZirkOnOff = value
            If public_frmHeizung IsNot Nothing Then
                public_frmHeizung.csOnOff_Zirk.Value = value
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Public ReadOnly Property ZirkOnOff As Boolean
        Get
            Return m_ZirkOnOff
        End Get
    End Property

    Public Sub setTempSollTag(value As Single)
        Try
            m_TempSollTag = value
            If public_frmHeizung IsNot Nothing Then
                public_frmHeizung.csUpDown_TempSollTag.Value = value
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Public ReadOnly Property TempSollTag As Single
        Get
            Return m_TempSollTag
        End Get
    End Property

    Public Sub setTempSollNacht(value As Single)
        Try
            m_TempSollNacht = value
            If public_frmHeizung IsNot Nothing Then
                public_frmHeizung.csUpDown_TempSollNacht.Value = value
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    Public ReadOnly Property TempSollNacht As Single
        Get
            Return m_TempSollNacht
        End Get
    End Property

    Public Sub setTempSollBrauchWasserNacht(value As Single)
        Try
            m_TempSollBrauchWasserNacht = value
            If public_frmHeizung IsNot Nothing Then
                public_frmHeizung.csUpDown_TempSollBrauchWasserNacht.Value = value
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Public ReadOnly Property TempSollBrauchWasserNacht As Single
        Get
            Return m_TempSollBrauchWasserNacht
        End Get
    End Property

    Public Sub setTempSollBrauchWasserTag(value As Single)
        Try
            m_TempSollBrauchWasserTag = value
            If public_frmHeizung IsNot Nothing Then
                public_frmHeizung.csUpDown_TempSollBrauchWasserTag.Value = value
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Public ReadOnly Property TempSollBrauchWasserTag As Single
        Get
            Return m_TempSollBrauchWasserTag
        End Get
    End Property

    ''' <summary>
    ''' The integer parameters below all follow one pattern: store the value, then copy it to the
    ''' matching spin control if the heating form exists.
    ''' </summary>
    Public Property HeizTakt As Integer
        Get
            Return m_HeizTakt
        End Get
        Set(value As Integer)
            Try
                m_HeizTakt = value
                If public_frmHeizung IsNot Nothing Then
                    public_frmHeizung.csUpDown_HeizTakt.Value = value
                End If
            Catch ex As Exception
                storeException(ex)
            End Try
        End Set
    End Property
    Public Property SonneAIFaktor As Integer
        Get
            Return m_SonneAIFaktor
        End Get
        Set(value As Integer)
            Try
                m_SonneAIFaktor = value
                If public_frmHeizung IsNot Nothing Then
                    public_frmHeizung.csUpDown_SonneAIFaktor.Value = value
                End If
            Catch ex As Exception
                storeException(ex)
            End Try
        End Set
    End Property

    Public Property TempAIFaktor As Integer
        Get
            Return m_TempAIFaktor
        End Get
        Set(value As Integer)
            Try
                m_TempAIFaktor = value
                If public_frmHeizung IsNot Nothing Then
                    public_frmHeizung.csUpDown_TempAIFaktor.Value = value
                End If
            Catch ex As Exception
                storeException(ex)
            End Try
        End Set
    End Property

    Public Property VorhersageAIFaktor As Integer
        Get
            Return m_VorhersageAIFaktor
        End Get
        Set(value As Integer)
            Try
                m_VorhersageAIFaktor = value
                If public_frmHeizung IsNot Nothing Then
                    public_frmHeizung.csUpDown_VorhersageAIFaktor.Value = value
                End If
            Catch ex As Exception
                storeException(ex)
            End Try
        End Set
    End Property

    Public Property WasserDelta As Integer
        Get
            Return m_WasserDelta
        End Get
        Set(value As Integer)
            Try
                m_WasserDelta = value
                If public_frmHeizung IsNot Nothing Then
                    public_frmHeizung.csUpDown_WasserDelta.Value = value
                End If
            Catch ex As Exception
                storeException(ex)
            End Try
        End Set
    End Property

    Public Property HeizStabGrenzTemp As Integer
        Get
            Return m_HeizStabGrenzTemp
        End Get
        Set(value As Integer)
            Try
                m_HeizStabGrenzTemp = value
                If public_frmHeizung IsNot Nothing Then
                    public_frmHeizung.csUpDown_HeizStabGrenzTemp.Value = value
                End If
            Catch ex As Exception
                storeException(ex)
            End Try
        End Set
    End Property

    Public Property HeizStabTakt As Integer
        Get
            Return m_HeizStabTakt
        End Get
        Set(value As Integer)
            ' Here the field is assigned before the Try; the value is kept even if the control
            ' update throws, as in the other setters where the assignment is the first statement
            ' in the Try.
            m_HeizStabTakt = value
            Try
                If public_frmHeizung IsNot Nothing Then
                    public_frmHeizung.csUpDown_HeizStabTakt.Value = value
                End If
            Catch ex As Exception
                storeException(ex)
            End Try
        End Set
    End Property

    Public ReadOnly Property TempIstInnen As Single
        Get
            Return m_TempIstInnen
        End Get
    End Property

    Public ReadOnly Property TempIstAussen As Single
        Get
            Return m_TempIstAussen
        End Get
    End Property

    Public ReadOnly Property TempIstHeizVorlauf As Single
        Get
            Return m_TempIstHeizVorlauf
        End Get
    End Property

    Public ReadOnly Property TempIstHeizRuecklauf As Single
        Get
            Return m_TempIstHeizRuecklauf
        End Get
    End Property

    Public ReadOnly Property TempIstBrauchWasser As Single
        Get
            Return m_TempIstBrauchwasser
        End Get
    End Property

    Public ReadOnly Property GhostTimeProgs As List(Of clTimeProgItemTimes)
        Get
            Return m_GhostTimeProgs
        End Get
    End Property


#Region "SensorInputs"
    ''' <summary>
    ''' Stores the hot-water reading and shows it on the info form; no other state depends on it
    ''' here.
    ''' </summary>
    Friend Sub setTempBrauchwasser(Sensor As clDalmeRex_Sensor)
        Try
            m_TempIstBrauchwasser = Sensor.Value
            ' The format has two sections: the first covers positive values and zero and adds a
            ' plus sign, the second covers negatives. One decimal is kept, and a decimal comma is
            ' replaced by a dot. Example: 21.46 becomes +21.5, -3.04 becomes -3.0, and 0 becomes
            ' +0.0.
            Dim TempIstBrauchwasserstring As String = Replace(Format(m_TempIstBrauchwasser, "+0.0;-0.0"), ",", ".")
            If public_frmInfo IsNot Nothing Then
                public_frmInfo.Img_TempBrauchWasser.Value = TempIstBrauchwasserstring & "°"
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Friend Sub setTempInnen(Sensor As clDalmeRex_Sensor)
        Try
            m_TempIstInnen = Sensor.Value
            Dim TempIstInnenstring As String = Replace(Format(m_TempIstInnen, "+0.0;-0.0"), ",", ".")
            ' updateRaumTemp receives the sensor's name and the reading before the inside flag is
            ' set.
            updateRaumTemp(Sensor.Name, m_TempIstInnen)
            isTempInSideRead = True
            If public_frmInfo IsNot Nothing Then
                public_frmInfo.Img_TempInnen.Value = TempIstInnenstring & "°"
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores and shows the outside reading and marks the outside half of isTempControllerRead. It
    ''' also refreshes the heating image, whose choice depends on this value, but only when the info
    ''' form is open.
    ''' </summary>
    Friend Sub setTempAussen(Sensor As clDalmeRex_Sensor)
        Try
            m_TempIstAussen = Sensor.Value
            Dim TempIstAussenstring As String = Replace(Format(m_TempIstAussen, "+0.0;-0.0"), ",", ".")
            updateRaumTemp(Sensor.Name, m_TempIstAussen)
            isTempOutSideRead = True
            If public_frmInfo IsNot Nothing Then
                public_frmInfo.Img_TempAussen.Value = TempIstAussenstring & "°"
                updInfoFormHeizImage()
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Friend Sub setTempVorlauf(Sensor As clDalmeRex_Sensor)
        Try
            m_TempIstHeizVorlauf = Sensor.Value
            Dim TempIstHeizVorlaufstring As String = Replace(Format(m_TempIstHeizVorlauf, "+0.0;-0.0"), ",", ".")
            If public_frmInfo IsNot Nothing Then
                public_frmInfo.Img_TempVorlauf.Value = TempIstHeizVorlaufstring & "°"
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Friend Sub setTempRücklauf(Sensor As clDalmeRex_Sensor)
        Try
            m_TempIstHeizRuecklauf = Sensor.Value
            Dim TempIstHeizRuecklaufstring As String = Replace(Format(m_TempIstHeizRuecklauf, "+0.0;-0.0"), ",", ".")
            If public_frmInfo IsNot Nothing Then
                public_frmInfo.Img_TempRücklauf.Value = TempIstHeizRuecklaufstring & "°"
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Entry point for sensor readings, dispatching on the sensor's function. Functions not listed
    ''' fall through the Select and are ignored. The two Sole readings are only stored, with no
    ''' display.
    ''' </summary>
    Friend Sub setSensorFeedBack(sensor As clDalmeRex_Sensor)
        Try
            Select Case sensor.Funktion
                Case eSensorFunktion.TempVorlauf
                    setTempVorlauf(sensor)
                Case eSensorFunktion.TempRücklauf
                    setTempRücklauf(sensor)
                Case eSensorFunktion.TempBrauchwasser
                    setTempBrauchwasser(sensor)
                Case eSensorFunktion.TempInside
                    setTempInnen(sensor)
                Case eSensorFunktion.TempOutside
                    setTempAussen(sensor)
                Case eSensorFunktion.TempSoleVorlauf
                    TempSoleVorlauf = sensor.Value
                Case eSensorFunktion.TempSoleRücklauf
                    TempSoleRücklauf = sensor.Value
            End Select
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

#End Region

#Region "allgemeine auszuwertende Aktorzustände"
    ''' <summary>
    ''' Applies a new heating on/off state from the WP1 actor. If no WP1 actor exists, Exit Sub
    ''' leaves before the final assignment, so the stored state does not change. Otherwise the forms
    ''' are updated, and the new value is stored after the Try even if a UI step threw.
    ''' </summary>
    Public Sub setHeizungState(value As Boolean)
        Try
            Dim Aktor As clDalmeRex_Aktor = getAktor(eAktorFunktion.WP1)
            If Aktor Is Nothing Then Exit Sub

            'Heizung Ein/Aus Zustand verändert
            ParameterChanged = True

            If public_frmHeizung IsNot Nothing Then
                public_frmHeizung.Img_Heizung.Enabled = value
                updInfoFormHeizImage()
            End If
            If public_frmHaus IsNot Nothing Then
                For I = 0 To RaumPar.Count - 1
                    ' A room's icon shows its own HeatingIsOn only when heating is on and the room
                    ' has heating; every other room is shown disabled. Example: with heating off,
                    ' all room icons are disabled whatever their HeatingIsOn.
                    If value And RaumPar.Item(I).hatHeizung Then
                        public_frmHaus.csHausEditor(RaumPar.Item(I).Name, False) = If(RaumPar.Item(I).HeatingIsOn, eIconState.isOn, eIconState.isOff)

                    Else
                        public_frmHaus.csHausEditor(RaumPar.Item(I).Name, False) = eIconState.disabled
                    End If
                Next
                public_frmHaus.csHausEditor.Refresh()
            End If
            If public_frmDiagramm IsNot Nothing Then
                ' m_HeizungIsOn still holds the previous state here, because it is only written at
                ' the end, so a diagram point is added only on a real change. Writing the field
                ' before this check would stop all points.
                If Not m_HeizungIsOn = value Then
                    public_frmDiagramm.csDiagramm.GraphDataAddNow(Aktor)
                End If
            End If
            If public_frmSchaltplan IsNot Nothing Then
                ' The actor name is passed to both AktorChanged and SensorChanged of the circuit
                ' diagram.
                public_frmSchaltplan.csSchaltplanEditor.AktorChanged(Aktor.Name, value)
                public_frmSchaltplan.csSchaltplanEditor.SensorChanged(Aktor.Name, value)
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
        m_HeizungIsOn = value
    End Sub

    Public ReadOnly Property HeizungState As Boolean
        Get
            Return m_HeizungIsOn
        End Get
    End Property

    ''' <summary>
    ''' Same steps for hot water through the WP2 actor: a missing actor means no state change.
    ''' Otherwise the info image switches between the on and off pictures, the diagram gets a point
    ''' only on a change, and the state is stored last.
    ''' </summary>
    Public Sub setBrauchWasserState(value As Boolean)
        Try
            Dim Aktor As clDalmeRex_Aktor = getAktor(eAktorFunktion.WP2)
            If Aktor Is Nothing Then Exit Sub

            'BrauchWasser Ein/Aus Zustand verändert
            ParameterChanged = True

            If public_frmInfo IsNot Nothing Then
                If value Then
                    public_frmInfo.Img_TempBrauchWasser.Image = My.Resources.BrauchWasserEin
                Else
                    public_frmInfo.Img_TempBrauchWasser.Image = My.Resources.BrauchWasserAus
                End If
            End If
            If public_frmHeizung IsNot Nothing Then
                public_frmHeizung.Img_BrauchWasser.Enabled = value
            End If
            If public_frmDiagramm IsNot Nothing Then
                If Not m_BrauchWasserIsOn = value Then
                    public_frmDiagramm.csDiagramm.GraphDataAddNow(Aktor)
                End If
            End If
            If public_frmSchaltplan IsNot Nothing Then
                public_frmSchaltplan.csSchaltplanEditor.AktorChanged(Aktor.Name, value)
                public_frmSchaltplan.csSchaltplanEditor.SensorChanged(Aktor.Name, value)
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
        m_BrauchWasserIsOn = value
    End Sub

    Public ReadOnly Property BrauchWasserState As Boolean
        Get
            Return m_BrauchWasserIsOn
        End Get
    End Property

    ''' <summary>
    ''' Same steps for the E_Heating actor, but it does not set ParameterChanged. It drives
    ''' Img_Heizung.Enabled, the same image setHeizungState drives, so whichever of the two runs
    ''' last decides that image.
    ''' </summary>
    Public Sub setHeizStabState(value As Boolean)
        Try
            Dim Aktor As clDalmeRex_Aktor = getAktor(eAktorFunktion.E_Heating)
            If Aktor Is Nothing Then Exit Sub

            If public_frmHeizung IsNot Nothing Then
                public_frmHeizung.Img_Heizung.Enabled = value
            End If
            If public_frmDiagramm IsNot Nothing Then
                If Not m_HeizStabIsOn = value Then
                    public_frmDiagramm.csDiagramm.GraphDataAddNow(Aktor)
                End If
            End If
            If public_frmSchaltplan IsNot Nothing Then
                public_frmSchaltplan.csSchaltplanEditor.AktorChanged(Aktor.Name, value)
                public_frmSchaltplan.csSchaltplanEditor.SensorChanged(Aktor.Name, value)
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
        m_HeizStabIsOn = value
    End Sub

    Public ReadOnly Property HeizStabState As Boolean
        Get
            Return m_HeizStabIsOn
        End Get
    End Property

    ''' <summary>
    ''' Heating pump state through the HeatingPump actor. The info form's flow and return images
    ''' show the on pictures only when both this pump and HeizungState are on; if either is off,
    ''' they show the off pictures.
    ''' </summary>
    Public Sub setHeizPumpe(value As Boolean)
        Try
            Dim Aktor As clDalmeRex_Aktor = getAktor(eAktorFunktion.HeatingPump)
            If Aktor Is Nothing Then Exit Sub

            'Heizpumpe Ein/Aus Zustand verändert
            ParameterChanged = True

            If public_frmHeizung IsNot Nothing Then
                public_frmHeizung.Img_HeizPumpe.Enabled = value
            End If

            'Heizung Vor/Rücklauf Anzeige
            If public_frmInfo IsNot Nothing Then
                ' HeizungState is the value stored by the last setHeizungState call. If that call
                ' comes after this one, the images keep showing the old heating state until the
                ' pump is set again.
                If value And HeizungState Then
                    public_frmInfo.Img_TempRücklauf.Image = My.Resources.TempRücklaufHeizEin
                    public_frmInfo.Img_TempVorlauf.Image = My.Resources.TempVorlaufHeizEin
                Else
                    public_frmInfo.Img_TempRücklauf.Image = My.Resources.TempRücklaufHeizAus
                    public_frmInfo.Img_TempVorlauf.Image = My.Resources.TempVorlaufHeizAus
                End If
            End If

            If public_frmDiagramm IsNot Nothing Then
                If Not m_HeizPumpe = value Then
                    public_frmDiagramm.csDiagramm.GraphDataAddNow(Aktor)
                End If
            End If
            If public_frmSchaltplan IsNot Nothing Then
                public_frmSchaltplan.csSchaltplanEditor.AktorChanged(Aktor.Name, value)
                public_frmSchaltplan.csSchaltplanEditor.SensorChanged(Aktor.Name, value)
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
        m_HeizPumpe = value
    End Sub

    Public ReadOnly Property HeizPumpe As Boolean
        Get
            Return m_HeizPumpe
        End Get
    End Property

    ''' <summary>
    ''' Sole pump through the SolePump actor. A diagram point is added only when the new state
    ''' differs from the stored one.
    ''' </summary>
    Public Sub setSolePumpe(value As Boolean)
        Try
            Dim Aktor As clDalmeRex_Aktor = getAktor(eAktorFunktion.SolePump)
            If Aktor Is Nothing Then Exit Sub

            'Solepumpe Ein/Aus Zustand verändert
            ParameterChanged = True

            If public_frmHeizung IsNot Nothing Then
                public_frmHeizung.Img_SolePumpe.Enabled = value
            End If
            If public_frmDiagramm IsNot Nothing Then
                If Not m_SolePumpe = value Then
                    public_frmDiagramm.csDiagramm.GraphDataAddNow(Aktor)
                End If
            End If
            If public_frmSchaltplan IsNot Nothing Then
                public_frmSchaltplan.csSchaltplanEditor.AktorChanged(Aktor.Name, value)
                public_frmSchaltplan.csSchaltplanEditor.SensorChanged(Aktor.Name, value)
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
        m_SolePumpe = value
    End Sub

    Public ReadOnly Property SolePumpe As Boolean
        Get
            Return m_SolePumpe
        End Get
    End Property

    ''' <summary>
    ''' Load pump through the LoadPump actor; if no such actor exists, the stored state stays
    ''' unchanged.
    ''' </summary>
    Public Sub setLadePumpe(value As Boolean)
        Try
            Dim Aktor As clDalmeRex_Aktor = getAktor(eAktorFunktion.LoadPump)
            If Aktor Is Nothing Then Exit Sub

            ParameterChanged = True

            If public_frmHeizung IsNot Nothing Then
                public_frmHeizung.Img_LadePumpe.Enabled = value
            End If
            If public_frmDiagramm IsNot Nothing Then
                If Not m_LadePumpe = value Then
                    public_frmDiagramm.csDiagramm.GraphDataAddNow(Aktor)
                End If
            End If
            If public_frmSchaltplan IsNot Nothing Then
                public_frmSchaltplan.csSchaltplanEditor.AktorChanged(Aktor.Name, value)
                public_frmSchaltplan.csSchaltplanEditor.SensorChanged(Aktor.Name, value)
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
        m_LadePumpe = value
    End Sub

    Public ReadOnly Property LadePumpe As Boolean
        Get
            Return m_LadePumpe
        End Get
    End Property

    ''' <summary>
    ''' Circulation pump through the CirculationPump actor, following the same steps as the other
    ''' pumps.
    ''' </summary>
    Public Sub setZirkPumpe(value As Boolean)
        Try
            Dim Aktor As clDalmeRex_Aktor = getAktor(eAktorFunktion.CirculationPump)
            If Aktor Is Nothing Then Exit Sub

            'Zirkulationspumpe Ein/Aus Zustand verändert
            ParameterChanged = True

            If public_frmHeizung IsNot Nothing Then
                public_frmHeizung.Img_Zirkulation.Enabled = value
            End If
            If public_frmDiagramm IsNot Nothing Then
                If Not m_ZirkPumpe = value Then
                    public_frmDiagramm.csDiagramm.GraphDataAddNow(Aktor)
                End If
            End If
            If public_frmSchaltplan IsNot Nothing Then
                public_frmSchaltplan.csSchaltplanEditor.AktorChanged(Aktor.Name, value)
                public_frmSchaltplan.csSchaltplanEditor.SensorChanged(Aktor.Name, value)
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
        m_ZirkPumpe = value
    End Sub

    Public ReadOnly Property ZirkPumpe As Boolean
        Get
            Return m_ZirkPumpe
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Chooses the heating picture: Sonnenschirm when the outside temperature is strictly above the
    ''' outside limit, otherwise Heizung1. Example: outside 18 with limit 15 gives Sonnenschirm;
    ''' outside 15 with limit 15 gives Heizung1.
    ''' </summary>
    Private Sub updInfoFormHeizImage()
        Try
            ' heizungsbild anpassen
            If public_frmHeizung IsNot Nothing Then
                If m_TempIstAussen > m_TempGrenzAussen Then
                    public_frmHeizung.Img_Heizung.Image = My.Resources.Sonnenschirm
                Else
                    public_frmHeizung.Img_Heizung.Image = My.Resources.Heizung1
                End If
            End If

            ' heizungsvor- und rücklauf bild in Info anpassen
            If public_frmInfo IsNot Nothing Then
                ' Reads the state through cHeizung rather than Me and only ever switches the flow
                ' and return images to the on pictures. Switching them back to off is done in
                ' setHeizPumpe.
                If cHeizung.HeizungState Then
                    public_frmInfo.Img_TempRücklauf.Image = My.Resources.TempRücklaufHeizEin
                    public_frmInfo.Img_TempVorlauf.Image = My.Resources.TempVorlaufHeizEin
                End If
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when isDayTime finds the current time inside the active heating program's list.
    ''' </summary>
    Friend Function getDayTimeHeizung() As Boolean
        Return isDayTime(Me(m_TimeProgHeiz))
    End Function

    Friend Function getZirkTimeProgsAsString() As String
        Return TimeProgsListToString(ZirkTimeProgs)
    End Function

    Friend Function getBrauchWasserTimeProgsAsString() As String
        Return TimeProgsListToString(BrauchWasserTimeProgs)
    End Function

    ''' <summary>
    ''' -1 stands for the active program; any other index is used as given. Since there is no Try
    ''' here, an index outside 0 to 2 throws to the caller.
    ''' </summary>
    Friend Function getHeizTimeProgsAsString(index As Integer) As String
        If index = -1 Then index = m_TimeProgHeiz
        Return TimeProgsListToString(Me(index))
    End Function

    ''' <summary>
    ''' Rebuilds the ghost program and the error periods, and does nothing when the heating form is
    ''' closed. The programs of all rooms with TimeControlOnOff are joined unmerged. The merged
    ''' version goes to m_GhostTimeProgs, while the raw joined list is shown as the ghost and
    ''' compared with the active heating program.
    ''' </summary>
    Friend Sub RaumTimeProgChanged()
        Try
            If public_frmHeizung Is Nothing Then Exit Sub

            ' Rooms with time control off add nothing. With none enabled the list is empty, so
            ' every active period of the heating program becomes an error period.
            Dim TimeProgsToAdd As New List(Of clTimeProgItemTimes)
            For Each RaPa As clRaumParameter In RaumPar
                If RaPa.TimeControlOnOff Then
                    TimeProgsToAdd.AddRange(RaPa.TimeProgs)
                End If
            Next
            'ghoste einmal okay machen, damit der Vergleich nacher hinhaut
            m_GhostTimeProgs = reduceTimeProgs(TimeProgsToAdd)

            'heizt irgendein Raum ohn Zeitplan? dann beachten
            public_frmHeizung.BeginInvoke(Sub()
                                              ' This lambda runs on the form's thread through
                                              ' BeginInvoke and reads m_TimeProgHeiz at that
                                              ' moment.
                                              public_frmHeizung.csTimeProgHeiz.GhostTimeProg = TimeProgsToAdd
                                              ' ErrorTimeProg receives the minutes in which the
                                              ' heating program is active but no room program is.
                                              public_frmHeizung.csTimeProgHeiz.ErrorTimeProg = compareTimeProgs(m_HeizTimeProgs(m_TimeProgHeiz), TimeProgsToAdd)
                                              ' The error image and help text depend only on
                                              ' whether any error period exists.
                                              Dim Error_Visible As Boolean = public_frmHeizung.csTimeProgHeiz.ErrorTimeProg.Count > 0
                                              public_frmHeizung.Img_Error.Visible = Error_Visible
                                              If Error_Visible Then
                                                  public_frmHeizung.lab_TimeProgHilfe.Text = String.Format("In den grünen Bereichen ist{0}kein Raumventiel geöffnet!", vbNewLine)
                                              Else
                                                  public_frmHeizung.lab_TimeProgHilfe.Text = String.Format("In den dunkelblauen Bereichen{0}sind Raumventiele geöffnet.", vbNewLine)
                                              End If
                                          End Sub)

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns, per weekday, the periods in which MasterTimeProg is active and ClientTimeProg is
    ''' not. Both programs are turned into day-by-minute flags using isinLimit on each item's day
    ''' and time ranges. Each day is then scanned for runs where Master is set and Client is not.
    ''' </summary>
    Private Function compareTimeProgs(MasterTimeProg As List(Of clTimeProgItemTimes), ClientTimeProg As List(Of clTimeProgItemTimes)) As List(Of clTimeProgItemTimes)
        ' VB array bounds are inclusive, so (6, 1440) gives 7 days by 1441 minute slots.
        Dim MasterArray(6, 1440) As Boolean
        Dim ClientArray(6, 1440) As Boolean
        Dim ReturnTimeProg As New List(Of clTimeProgItemTimes)

        Try
            ' array füllen
            For Each Masteritem As clTimeProgItemTimes In MasterTimeProg
                For d As Integer = 0 To 6
                    For m As Integer = 0 To 1440
                        If isinLimit(d, Masteritem.StartDay, Masteritem.EndDay) And isinLimit(m, Masteritem.StartTime, Masteritem.EndTime) Then
                            MasterArray(d, m) = True
                        End If
                    Next
                Next
            Next

            For Each ClientItem As clTimeProgItemTimes In ClientTimeProg
                For d As Integer = 0 To 6
                    For m As Integer = 0 To 1440
                        If isinLimit(d, ClientItem.StartDay, ClientItem.EndDay) And isinLimit(m, ClientItem.StartTime, ClientItem.EndTime) Then
                            ClientArray(d, m) = True
                        End If
                    Next
                Next
            Next

            For A As Integer = 0 To 6
                Dim achtungfirst As Boolean = False
                Dim TimeProgItemTimes As New clTimeProgItemTimes(0, 0, A, A)
                For B As Integer = 0 To 1440
                    ' Example: if master flags minutes 360 to 600 and client flags 480 to 600 on a
                    ' day, minutes 360 to 479 are Achtung, so one item with StartTime 360 and
                    ' EndTime 479 is added.
                    Dim Achtung As Boolean = MasterArray(A, B) And Not ClientArray(A, B)
                    ' A new item is created at the start of each run; the one created before the
                    ' minute loop is only a placeholder that this replaces.
                    If Achtung And achtungfirst = False Then
                        TimeProgItemTimes = New clTimeProgItemTimes(0, 0, A, A)
                        TimeProgItemTimes.StartTime = B
                        achtungfirst = True
                    ElseIf Not Achtung And achtungfirst = True Then
                        ' The run ended at the previous minute, hence B - 1.
                        TimeProgItemTimes.EndTime = B - 1
                        ' A run whose end minus start is zero, that is a single minute, is
                        ' dropped.
                        If TimeProgItemTimes.EndTime - TimeProgItemTimes.StartTime > 0 Then
                            ReturnTimeProg.Add(TimeProgItemTimes)
                        End If
                        achtungfirst = False
                    End If
                Next

                ' A run still open after minute 1440 is closed at 1440, so it reaches the end of
                ' the day.
                If achtungfirst = True Then
                    TimeProgItemTimes.EndTime = 1440
                    If TimeProgItemTimes.EndTime - TimeProgItemTimes.StartTime > 0 Then
                        ReturnTimeProg.Add(TimeProgItemTimes)
                    End If
                End If
            Next
        Catch ex As Exception
            storeException(ex)
        End Try

        Return ReturnTimeProg
    End Function

    ''' <summary>
    ''' Merges any number of possibly overlapping items into one non-overlapping list of per-day
    ''' runs. It uses the same minute scan and rules as compareTimeProgs: one-minute runs are
    ''' dropped and open runs are closed at 1440. Every minute is tested with isDayTime against the
    ''' whole list, which makes 7 times 1441 calls per run.
    ''' </summary>
    Private Function reduceTimeProgs(TimeProgs As List(Of clTimeProgItemTimes)) As List(Of clTimeProgItemTimes)
        Dim ReturnTimeProg As New List(Of clTimeProgItemTimes)

        Try
            For Tag As Integer = 0 To 6
                Dim achtungfirst As Boolean = False
                Dim TimeProgItemTimes As New clTimeProgItemTimes(0, 0, Tag, Tag)
                For Zeit As Integer = 0 To 1440
                    ' Example: if isDayTime reports minutes 360 to 540 as active on a day, one
                    ' item from 360 to 540 results, however many overlapping items produced them.
                    Dim Achtung As Boolean = isDayTime(Tag, Zeit, TimeProgs)
                    If Achtung And achtungfirst = False Then
                        TimeProgItemTimes = New clTimeProgItemTimes(0, 0, Tag, Tag)
                        TimeProgItemTimes.StartTime = Zeit
                        achtungfirst = True
                    ElseIf Not Achtung And achtungfirst = True Then
                        TimeProgItemTimes.EndTime = Zeit - 1
                        If TimeProgItemTimes.EndTime - TimeProgItemTimes.StartTime > 0 Then
                            ReturnTimeProg.Add(TimeProgItemTimes)
                        End If
                        achtungfirst = False
                    End If
                Next

                If achtungfirst = True Then
                    TimeProgItemTimes.EndTime = 1440
                    If TimeProgItemTimes.EndTime - TimeProgItemTimes.StartTime > 0 Then
                        ReturnTimeProg.Add(TimeProgItemTimes)
                    End If
                End If
            Next
        Catch ex As Exception
            storeException(ex)
        End Try

        Return ReturnTimeProg
    End Function

    ''' <summary>
    ''' Returns one reference for each entry of TempSensors that equals the sensor's function, so a
    ''' sensor the heating does not use gets an empty list. The result is assigned to the function
    ''' name first, so after an exception the caller still gets what was collected.
    ''' </summary>
    Friend Function getSensorUsage(sensor As clDalmeRex_Sensor) As List(Of clReferenzObject)
        getSensorUsage = New List(Of clReferenzObject)
        Try
            For Each Funktion As eSensorFunktion In TempSensors
                If sensor.Funktion = Funktion Then
                    getSensorUsage.Add(New clReferenzObject With {.Name = sensor.Name,
                                                                    .ObjTyp = eReferenzObjTyp.Heizung,
                                                                    .Source = sensor,
                                                                    .Sensor = sensor.Name,
                                                                    .Usage = "Heizung"})
                End If
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Same lookup over HeatingAktors. Here the Aktor field receives the actor's function as text,
    ''' while the sensor version stores the sensor name.
    ''' </summary>
    Friend Function getAktorUsage(aktor As clDalmeRex_Aktor) As List(Of clReferenzObject)
        getAktorUsage = New List(Of clReferenzObject)
        Try
            For Each Funktion As eAktorFunktion In HeatingAktors
                If aktor.Funktion = Funktion Then
                    getAktorUsage.Add(New clReferenzObject With {.Name = aktor.Name,
                                                                    .ObjTyp = eReferenzObjTyp.Heizung,
                                                                    .Source = aktor,
                                                                    .Aktor = aktor.Funktion.ToString,
                                                                    .Usage = "Heizung"})
                End If
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Written by the two write-only flag setters above. As a public read-write property, it can
    ''' also be changed from outside this class.
    ''' </summary>
    Public Property isTempControllerRead As Boolean

    ''' <summary>
    ''' Heating (WP1) and hot water (WP2) state as the web pages read it.
    ''' </summary>
    Public ReadOnly Property IsOn(Web As Boolean) As Boolean
        Get
            ' Web is not read; the result is the heating state last stored by setHeizungState.
            Return m_HeizungIsOn
        End Get
    End Property

    ''' <summary>
    ''' Web is not read; the result is the hot-water state last stored by setBrauchWasserState.
    ''' </summary>
    Public ReadOnly Property BrauchWasserIsOn(Web As Boolean) As Boolean
        Get
            Return m_BrauchWasserIsOn
        End Get
    End Property

    ''' <summary>
    ''' Returns an empty string while no ghost program has been built, instead of passing Nothing to
    ''' TimeProgsListToString.
    ''' </summary>
    Friend Function getGhostTimeProgsAsString() As String
        If m_GhostTimeProgs Is Nothing Then Return ""
        Return TimeProgsListToString(m_GhostTimeProgs)
    End Function

    ''' <summary>
    ''' Readers of the web pages pass True; they get the same values as the plain properties.
    ''' </summary>
    Public ReadOnly Property TempIstAussen(Web As Boolean) As Single
        Get
            Return TempIstAussen
        End Get
    End Property

    Public ReadOnly Property TempIstInnen(Web As Boolean) As Single
        Get
            Return TempIstInnen
        End Get
    End Property

    Public ReadOnly Property TempIstHeizVorlauf(Web As Boolean) As Single
        Get
            Return TempIstHeizVorlauf
        End Get
    End Property

    Public ReadOnly Property TempIstHeizRuecklauf(Web As Boolean) As Single
        Get
            Return TempIstHeizRuecklauf
        End Get
    End Property

    Public ReadOnly Property TempIstBrauchWasser(Web As Boolean) As Single
        Get
            Return TempIstBrauchWasser
        End Get
    End Property

    Public ReadOnly Property TempSollTag(Web As Boolean) As Single
        Get
            Return TempSollTag
        End Get
    End Property

    Public ReadOnly Property TempSollNacht(Web As Boolean) As Single
        Get
            Return TempSollNacht
        End Get
    End Property

    Public ReadOnly Property TempMaxHeizVorlauf(Web As Boolean) As Single
        Get
            Return TempMaxHeizVorlauf
        End Get
    End Property

    Public ReadOnly Property TempGrenzAussen(Web As Boolean) As Single
        Get
            Return TempGrenzAussen
        End Get
    End Property

    Public ReadOnly Property TempSollBrauchWasserTag(Web As Boolean) As Single
        Get
            Return TempSollBrauchWasserTag
        End Get
    End Property

    Public ReadOnly Property TempSollBrauchWasserNacht(Web As Boolean) As Single
        Get
            Return TempSollBrauchWasserNacht
        End Get
    End Property

    Public ReadOnly Property HeizTakt(Web As Boolean) As Integer
        Get
            Return HeizTakt
        End Get
    End Property

    Public ReadOnly Property TempAIFaktor(Web As Boolean) As Integer
        Get
            Return TempAIFaktor
        End Get
    End Property

    Public ReadOnly Property SonneAIFaktor(Web As Boolean) As Integer
        Get
            Return SonneAIFaktor
        End Get
    End Property

    Public ReadOnly Property VorhersageAIFaktor(Web As Boolean) As Integer
        Get
            Return VorhersageAIFaktor
        End Get
    End Property

    Public ReadOnly Property HeizStabGrenzTemp(Web As Boolean) As Integer
        Get
            Return HeizStabGrenzTemp
        End Get
    End Property

    Public ReadOnly Property HeizStabTakt(Web As Boolean) As Integer
        Get
            Return HeizStabTakt
        End Get
    End Property

    Public ReadOnly Property WasserDelta(Web As Boolean) As Integer
        Get
            Return WasserDelta
        End Get
    End Property

    Public ReadOnly Property HeizungOnOff(Web As Boolean) As Boolean
        Get
            Return HeizungOnOff
        End Get
    End Property

    Public ReadOnly Property BrauchWasserOnOff(Web As Boolean) As Boolean
        Get
            Return BrauchWasserOnOff
        End Get
    End Property

    Public ReadOnly Property ZirkOnOff(Web As Boolean) As Boolean
        Get
            Return ZirkOnOff
        End Get
    End Property

    ''' <summary>
    ''' Returns the active index as stored, after any setLimit call made in setTimeProgHeiz.
    ''' </summary>
    Public ReadOnly Property TimeProgHeiz(Web As Boolean) As Integer
        Get
            Return TimeProgHeiz
        End Get
    End Property

    ''' <summary>
    ''' The pump overloads return the last state stored by the matching setter, which stays
    ''' unchanged when its actor was missing.
    ''' </summary>
    Public ReadOnly Property SolePumpe(Web As Boolean) As Boolean
        Get
            Return SolePumpe
        End Get
    End Property

    Public ReadOnly Property HeizPumpe(Web As Boolean) As Boolean
        Get
            Return HeizPumpe
        End Get
    End Property

    Public ReadOnly Property LadePumpe(Web As Boolean) As Boolean
        Get
            Return LadePumpe
        End Get
    End Property

    Public ReadOnly Property ZirkPumpe(Web As Boolean) As Boolean
        Get
            Return ZirkPumpe
        End Get
    End Property

End Class
