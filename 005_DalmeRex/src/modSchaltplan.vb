' Models and simulates a schematic of logic and control blocks. A clSheet holds components, wires,
' text boxes and strings, plus its own undo history; each undo step (clUndoObject) holds cloned
' copies of those objects. Each clComponentObject does two jobs. UpdateGraphics derives the
' block's body and pin geometry from its type, input count and mirroring. Writes to pins funnel
' into Execute, which recomputes the output for the block type and announces it through events,
' while time-based types continue in Timer_Tick. Pins are value-type structures, so any change
' made through a getter only counts once the modified copy is written back.
Imports System.ComponentModel
Imports System.Math
Imports Newtonsoft.Json
Public Module modSchaltplan

    ''' <summary>
    ''' Layout constants in drawing units. PinOffset is the vertical pitch per input, so body height
    ''' is inputs × 40, and it is also the horizontal room added for pins in DrawingSize. PinLength
    ''' is the gap between a pin's end point and the body. Grid doubles as the maximum input count
    ''' of the expandable gates and as the default voice pause.
    ''' </summary>
    Public Const PinOffset = 40 'Abstand Startpunk Pin zu Body
    Public Const PinLength = 20 'Länge des Pins
    Public Const PinWidth = 4   'Breite
    Public Const Grid = 10      'Minimaler Kantenabstand

    ''' <summary>
    ''' Library templates. Components created with isLibComp = True stop their timer and leave
    ''' Execute at once, so templates never simulate.
    ''' </summary>
    Friend Property LibComponentObjects As New BindingList(Of clComponentObject)
    Friend Property LibTextBoxObject As clTextBoxObject
    Friend Property LibStringObject As clStringObject

    ''' <summary>
    ''' Undo history: Data holds the snapshots and Pointer is the position callers keep inside that
    ''' list; nothing here moves it. Dispose releases the graphics resources of every snapshot
    ''' before emptying the list, so a disposed history cannot be replayed.
    ''' </summary>
    Friend Class clUndo
        Friend Property Pointer As Integer
        Friend Property Data As New List(Of clUndoObject) 'Liste der Objekte

        Protected Friend Overridable Sub Dispose()
            Try
                If IsNothing(Data) Then Exit Sub
                For i = 0 To Data.Count - 1
                    Data(i).Dispose()
                Next
                Data.Clear()
            Catch ex As Exception
                storeException(ex)
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' One undo snapshot made of cloned components, free wires, text boxes and strings. Dispose
    ''' disposes every clone in all four lists and then clears them; cloned components own a timer,
    ''' which their Dispose releases.
    ''' </summary>
    Friend Class clUndoObject

        Friend Property Components As New List(Of clComponentObject) 'Clone Liste der Bausteine
        Friend Property Wires As New List(Of clWireObject)           'Clone Liste der Verbindungen, die nicht zu den Bausteinen gehören
        Friend Property TextBoxes As New List(Of clTextBoxObject)
        Friend Property Strings As New List(Of clStringObject)

        Protected Friend Overridable Sub Dispose()
            Try
                For i = 0 To Components.Count - 1
                    Components(i).Dispose()
                Next
                For i = 0 To Wires.Count - 1
                    Wires(i).Dispose()
                Next
                For i = 0 To TextBoxes.Count - 1
                    TextBoxes(i).Dispose()
                Next
                For i = 0 To Strings.Count - 1
                    Strings(i).Dispose()
                Next
                Components.Clear()
                Wires.Clear()
                TextBoxes.Clear()
                Strings.Clear()
            Catch ex As Exception
                storeException(ex)
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' Current selection held as object IDs per kind, separate from the Selected flags on the
    ''' objects themselves. All adds the four list counts, so 2 components and 1 wire give 3, and
    ''' Reset empties all four lists.
    ''' </summary>
    Public Class clSelectedObjects

        Friend Property Components As New List(Of Integer)       'Objekt IDs aller selektierten Komponenten
        Friend Property Wires As New List(Of Integer)            'Objekt IDs aller selektierter Verbindungen
        Friend Property TextBoxes As New List(Of Integer)
        Friend Property Strings As New List(Of Integer)
        '********************************************************************
        ' Gibt die Anzahl aller selektierten Objekte zurück
        '********************************************************************
        Friend ReadOnly Property All As Integer
            Get
                Return Components.Count + Wires.Count + TextBoxes.Count + Strings.Count
            End Get
        End Property
        Friend Sub Reset()
            Components.Clear()
            Wires.Clear()
            TextBoxes.Clear()
            Strings.Clear()
        End Sub
    End Class

    ''' <summary>
    ''' Default parameter values, held as public fields, for new blocks and annotations. SchwelleMax
    ''' is 6 here, while a component's own default is 7.
    ''' </summary>
    Public Class clDefaults
        'Schaltpunkte Stycon Grenzwert
        Public SchwelleMin As Single = 3
        Public SchwelleMax As Single = 6
        Public AnaFilterTime As Integer = 10
        Public AnaFilterCounter As Integer = 5
        Public TimeProgs As New List(Of clTimeProgItemTimes)
        Public CounterLimit As Integer = 10    'Anzahl Aktionen für den Counter
        Public Font As New Font("Arial", 20, FontStyle.Bold)
        Public ForeColorBox As Color = Color.White
        Public BackColorBox As Color = Color.FromArgb(100, Color.Lime)
        Public ForeColorString As Color = Color.Black
        Public BackColorString As Color = Color.FromArgb(100, Color.White)
        Public MoveCompsInside As Boolean
        Public Gain As Single = 1
        Public PWMInterval As Integer = 50
        Public ReglerTimeTn As Integer = 50
        Public CntMax As Integer = 10    'Anzahl Aktionen für den Counter
        Public tCntMax As Integer = 300  '5 Minuten
        Public ImpulsOn As Integer = 50
        Public ImpulsOff As Integer = 50
        Public DurationOn As Integer = 50
        Public DurationOff As Integer = 50
        Public EdgeUp As Boolean = True
        Public EdgeDown As Boolean = True
        Public ShowMessage As Boolean = True

        Public AudioDevice As String = ""
        Public VoiceActive As Boolean = False
        Public VoiceAlarmMedia As String = ""
        Public Speaker As String = ""
        Public VoiceRepeat As Integer = 0
        Public VoicePause As Integer = Grid

        Public VoiceVolume As Integer = 20
        Public VoicePitch As Integer = 0
        Public VoiceSpeakingRate As Single = 1.0
        Public VoiceActionEventOn As Boolean = True
        Public VoiceActionEventOff As Boolean = False

        Public Sub New()
            ' Times are minutes since midnight, the same scale getDayTime compares against: 20 *
            ' 60 + 0 = 1200 and 22 * 60 + 30 = 1350.
            TimeProgs.Add(New clTimeProgItemTimes(20 * 60 + 0, 22 * 60 + 30, 1, 4))
        End Sub
    End Class

    ''' <summary>
    ''' End of a wire at a component pin, given by component ID and pin index. The index follows the
    ''' Pins numbering, where 0..InportCount-1 are inputs and InportCount is the output.
    ''' </summary>
    Public Structure tNode
        Public Property ComponentID As Integer
        Public Property Pin As Integer

        Sub New(ComponentID As Integer, Pin As Integer)
            Me.ComponentID = ComponentID
            Me.Pin = Pin
        End Sub
    End Structure

    ''' <summary>
    ''' Pin state as a value type. Reading it through Pins or Inport returns a copy, so a change
    ''' only takes effect once the copy is assigned back, as RemoveConnections and setPinValue do.
    ''' NetID 0 marks a pin without a net; Value 0 reads as low and any other value as high.
    ''' </summary>
    Public Structure clComponentPin
        Public Property IO As eIOType
        Public Property NetID As Integer
        Public Property Value As Single
        Public Property Location As PointF
        Public Property Connectable As Boolean
        Public Property SignalType As eSignalType
        Public Property Name As String
        Public Property Parent As Integer
    End Structure

    ''' <summary>
    ''' Swap toggles between X and Y. Because this is a structure, the change affects only the
    ''' variable it is called on.
    ''' </summary>
    Public Structure tDrawDir
        Friend Property Dir As eDrawDir  '0: links->rechts    '1: oben->unten
        Friend Sub Swap()
            If Dir = eDrawDir.X Then
                Dir = eDrawDir.Y
            Else
                Dir = eDrawDir.X
            End If
        End Sub
    End Structure

    ''' <summary>
    ''' Sample kept by the D controller: Time is an OLE automation date, counted in days, and Value
    ''' is input 0 at that moment.
    ''' </summary>
    Public Structure tInportValue
        Public Property Time As Double
        Public Property Value As Single

        Sub New(Time As Double, Value As Single)
            Me.Time = Time
            Me.Value = Value
        End Sub
    End Structure

    Public Structure tParameter
        Public Property Key As String
        Public Property Value As String

        ''' <summary>
        ''' Splits a key/value text at Delimiter and lower-cases only the key: "Mode=Fast" with "="
        ''' gives Key "mode" and Value "Fast". The text must contain the delimiter, otherwise s1(1)
        ''' does not exist and the constructor throws. Anything after a second delimiter is dropped.
        ''' </summary>
        Sub New(s As String, Delimiter As String)
            Dim s1() As String
            s1 = Split(s, Delimiter)
            Key = s1(0).ToLower
            Value = s1(1)
        End Sub
    End Structure


    ''' <summary>
    ''' One drawing sheet: its element lists, zoom and origin, and its own undo history. Component
    ''' is a BindingList whose notifications are relayed through the sheet's ListChanged event.
    ''' </summary>
    Public Class clSheet
        Public Property Name As String                   'Auftragsbezeichnung/Name der Datei
        Public Property Component As New BindingList(Of clComponentObject) 'Enthält alle elektrischen Bauelemente
        Public Property Wire As New List(Of clWireObject)
        Public Property TextBox As New List(Of clTextBoxObject)
        Public Property TextString As New List(Of clStringObject)
        Public Property Zoom As Single = 1.0F
        Public Property ZoomOld As Single = 1.0F
        Public Property Origin As New PointF(0, 0)
        Public Property OriginOld As New PointF(0, 0)
        Friend Property Undo As clUndo

        ''' <summary>
        ''' Every element is disposed before the lists are cleared, so no list keeps references to
        ''' disposed paths or timers. The relay handler is then detached.
        ''' </summary>
        Protected Friend Overridable Sub Dispose()
            Try
                For i = 0 To Component.Count - 1
                    Component(i).Dispose()
                Next
                For i = 0 To Wire.Count - 1
                    Wire(i).Dispose()
                Next
                For i = 0 To TextBox.Count - 1
                    TextBox(i).Dispose()
                Next
                For i = 0 To TextString.Count - 1
                    TextString(i).Dispose()
                Next
                Component.Clear()
                Wire.Clear()
                TextBox.Clear()
                TextString.Clear()
                RemoveHandler Component.ListChanged, AddressOf Component_ListChanged        'entfernen
            Catch ex As Exception
                storeException(ex)
            End Try
        End Sub
        ''' <summary>
        ''' Subscribing here is what makes the sheet re-raise component list changes; Dispose
        ''' removes the same handler.
        ''' </summary>
        Public Sub New(Name As String)
            Me.Name = Name
            Undo = New clUndo()
            'fügt einen Eventhandler hinzu, der die ListenEinträge aktualisiert
            AddHandler Component.ListChanged, AddressOf Component_ListChanged
        End Sub


        ''' <summary>
        ''' Forwards only Reset, ItemAdded and ItemDeleted notifications, and only when NewIndex is
        ''' not negative. ItemChanged and move notifications from the BindingList stop here.
        ''' </summary>
        Private Sub Component_ListChanged(sender As Object, e As ListChangedEventArgs)
            Select Case e.ListChangedType
                Case ListChangedType.Reset, ListChangedType.ItemAdded, ListChangedType.ItemDeleted
                    If e.NewIndex >= 0 Then
                        RaiseEvent ListChanged(sender, e)
                    End If
            End Select
        End Sub

        Public Event ListChanged(sender As Object, e As ListChangedEventArgs)
    End Class


    ''' <summary>
    ''' A schematic block that draws itself and simulates its function. Geometry comes from
    ''' UpdateGraphics. Value changes on pins run Execute, which sets the output per eCompType and
    ''' raises OutPortChanged, or an actor, motor, macro or message event. Timed types continue in
    ''' Timer_Tick, and message blocks can speak through VoiceTimer_Tick.
    ''' </summary>
    Public Class clComponentObject

        '***********
        ' properties
        '***********

        '***************************************************************************************************************************
        Private Property m_Location As New PointF(0, 0)
        Private Property m_CompType As eCompType = eCompType.Und         'Komponenten Typ wie Und, Oder, Nicht, usw..
        ''' <summary>
        ''' m_Inport starts with one element and is resized by InportCount. The output pin lives
        ''' separately, which is why Pins exposes it at index InportCount.
        ''' </summary>
        Private m_Inport(0) As clComponentPin
        Private m_Outport As clComponentPin
        Private Property m_TimeProgItems As New List(Of clTimeProgItemTimes) 'Zeitschalter
        Private Property m_Mirror As Boolean = False

        Private Property m_SchwelleMin As Single = 3
        Private Property m_SchwelleMax As Single = 7
        Private Property m_Gain As Single = 1
        Private Property m_IReglerOffset As Single = 0
        ''' <summary>
        ''' Input samples of the D controller; Timer_Tick keeps only the latest two.
        ''' </summary>
        Private Property m_InportValue As New List(Of tInportValue)
        Private Property m_ReglerTimeTn As Integer = 50
        ''' <summary>
        ''' Output of a Merker block: the 1-based position of the input that last went high.
        ''' </summary>
        Private Property m_AnaMultiPlexID As Integer = 0
        Private Property m_Enabled As Boolean = True
        Private Property m_DurationOn As Integer = 50
        Private Property m_DurationOff As Integer = 50
        Private Property m_isLibComp As Boolean = False
        ''' <summary>
        ''' Counted in m_Timer ticks, which UpdateGraphics sets to 1000 ms.
        ''' </summary>
        Private Property m_PWMInterval As Integer = 50 'PWM-Intervall in s
        ''' <summary>
        ''' Number of announcements made since Execute last restarted the voice output.
        ''' </summary>
        Private Property m_VoiceRepeatCount As Integer = 0

        Public Property ID As Integer
        Public Property PortError As Boolean = False            'Gibt Fehler am Eingang aus
        Public Property AktorName As String = ""                'Aktor
        Public Property SensorName As String = ""               'Sensor
        Public Property MacroName As String = ""
        Public Property Message As String = ""                  'Meldung
        Public Property ShowMessage As Boolean
        Friend Property BodyPath As Drawing2D.GraphicsPath      'Fläche und Rahmen des Objektes
        Friend Property UsageCountPath As Drawing2D.GraphicsPath      'Objekt Kennzeichnen
        Friend Property DrawingSize As Size                     'Größe des Objektes
        Public Property Selected As Boolean = False             'Selektiert (Nicht von Listen Readonly)
        Public Property PrevPos As New PointF(0, 0)
        ''' <summary>
        ''' Remaining ticks of a Verz delay; it is 0 once the delay has run out.
        ''' </summary>
        Public Property VerzRest As Integer = 0                 'Verzögerungsrest
        Public Property CntMax As Integer = 10    'Anzahl Aktionen für den Counter
        Public Property tCntMax As Integer = 300  '5 Minuten
        Public Property ImpulsOn As Integer = 50
        Public Property ImpulsOff As Integer = 50
        ''' <summary>
        ''' Shared counter whose meaning depends on the type. It holds the count for Zähler and
        ''' AnaZähler, and elapsed ticks for Verz, Impuls, PWM, ZeitZähler and D_Regler. ResetTimer
        ''' clears it.
        ''' </summary>
        Public Property Counter As Integer = 0                 'Counter
        ''' <summary>
        ''' +1 or -1, set from input 2 of a counter by the Inport setter.
        ''' </summary>
        Public Property CounterDir As Integer = 1
        Public Property EdgeUp As Boolean = True
        Public Property EdgeDown As Boolean = True
        Public Property UsageCount As Integer = 0               'Ausfallsicherheit
        Public Property AudioDevice As String
        Public Property VoiceActive As Boolean
        Public Property VoiceAlarmMedia As String = ""   'Eventausgabe als Audio
        Public Property VoiceRepeat As Integer                  'Anzahl Wiederholungen 0..n
        Public Property VoicePause As Integer = Grid            'Pause in s

        Public Property VoiceSettings As New clsAudioTools.clVoiceSettings


        Public Property VoiceActionEventOn As Boolean
        Public Property VoiceActionEventOff As Boolean

        ''' <summary>
        ''' m_Timer drives every time-based type. Its interval is 1000 ms after each UpdateGraphics,
        ''' and 10 s for Zeit once it has ticked. Tag is 1 while a Verz on-delay runs and 0 during
        ''' an off-delay. m_VoiceTimer starts disabled and only a Meldung block starts it.
        ''' </summary>
        Private WithEvents m_Timer As New Timer
        Private WithEvents m_VoiceTimer As Timer = New Timer With {.Interval = 10000, .Enabled = False}

        Friend Const IReglerUpd = 5

        ''' <summary>
        ''' OutPortChanged carries the output pin's NetID, value and signal type. needRefresh is
        ''' raised after timer-driven changes.
        ''' </summary>
        Friend Event OutPortChanged(Component As clComponentObject, NetID As Integer, Value As Single, SignalType As eSignalType)
        Friend Event AktorChanged(AktorName As String, Value As Integer)
        Friend Event MotorChanged(MotorName As String, Value As Integer)
        Friend Event MacroChanged(MacroName As String)
        Friend Event MessageChanged(Message As String, SourceID As Integer)
        Friend Event needRefresh(Component As clComponentObject)
        Friend Event AudioMessage(AudioMsg As clAudioMessage)
        '**********************************************************************************************
        ' Freigabe Schaltglied  1: Freigegeben
        '**********************************************************************************************

        '*************************************
        ' Attribut
        '*************************************
        Public Property Enabled() As Boolean
            Get
                Return (m_Enabled)
            End Get
            Set(Value As Boolean)
                ' Disabling first zeroes all pin values, then runs Execute while m_Enabled is
                ' still True, because Execute returns at once for a disabled block. The output is
                ' thus recomputed from all-zero inputs and announced before the block freezes; an
                ' Oder, for example, drops to 0. Enabling only sets the flag and does not
                ' re-evaluate.
                If Value = False Then
                    ResetValue()    'Alle Eingänge auf Inaktiv
                    Execute() 'Funktion Executieren
                End If
                m_Enabled = Value
            End Set
        End Property


        '**********************************************************************************************
        ' Horizontal Spiegeln
        '**********************************************************************************************
        Public Property Mirror() As Boolean
            Get
                Return (m_Mirror)
            End Get
            Set(Value As Boolean)
                ' The layout is rebuilt only on an actual change; UpdateGraphics then swaps the x
                ' positions of the input and output sides.
                Dim ValueChanged As Boolean = Not m_Mirror.Equals(Value)
                m_Mirror = Value
                If ValueChanged Then UpdateGraphics()
            End Set
        End Property
        '******************************************************************************
        ' Baustein Eigenschaften
        ' Alle Eigenschaften müssen in dem Add Scroll-Dateieditor angezeigt werden
        ' Schreiben innerhalb der Set Routine muss im Form unter UndoSave aufgerufen
        ' werden
        '******************************************************************************
        '******************************************************************************
        ' Eingang PortIndex indiziert
        '******************************************************************************
        Default Public Property Pins(Index As Integer) As clComponentPin
            Get
                ' Unified pin index: 0..InportCount-1 select inputs and InportCount selects the
                ' output, so a block with 2 inputs has pins 0, 1 and 2. Any other index, or an
                ' error, yields an empty default pin, and the setter ignores such indexes. Unlike
                ' Inport(Index), writing here never runs Execute.
                Try
                    If Not IsNothing(m_Inport) Then
                        Select Case Index
                            Case 0 To m_Inport.Count - 1
                                Return m_Inport(Index)
                            Case m_Inport.Count
                                Return m_Outport
                        End Select
                    End If
                Catch ex As Exception
                    storeException(ex)
                End Try
                Return New clComponentPin
            End Get
            Set(value As clComponentPin)
                Try
                    If Not IsNothing(m_Inport) Then
                        Select Case Index
                            Case 0 To m_Inport.Count - 1
                                m_Inport(Index) = value
                            Case m_Inport.Count
                                m_Outport = value
                        End Select
                    End If
                Catch ex As Exception
                    storeException(ex)
                End Try
            End Set
        End Property

        Public ReadOnly Property PinCount As Integer
            Get
                ' Inputs plus the single output; valid Pins indexes run from 0 to PinCount - 1.
                Return m_Inport.Count + 1
            End Get
        End Property
        ''' <summary>
        ''' Checks a proposed input count against the type's bounds from getInputCountLimit; for
        ''' example, 5 fits Und (2..Grid) while 4 does not fit Zähler (3..3).
        ''' </summary>
        Public ReadOnly Property isPinCountInLimit(newPinCount As Integer) As Boolean
            Get
                Dim min, max As Integer
                getInputCountLimit(min, max)
                Return isinLimit(newPinCount, min, max)
            End Get
        End Property

        Friend Property InportCount As Integer
            Get
                If Not IsNothing(m_Inport) Then
                    Return m_Inport.Count
                End If
                Return 0
            End Get
            Set(value As Integer)
                ' The requested count is first passed through setLimit with the type's bounds.
                ' ReDim Preserve then keeps the existing pins: a count of 3 gives indexes 0..2
                ' with pins 0 and 1 unchanged. Every input is then marked as an input and as
                ' connectable, and names that are Nothing become empty.
                Dim Min, max As Integer
                Try
                    If Not IsNothing(m_Inport) Then
                        getInputCountLimit(Min, max)
                        setLimit(value, Min, max)
                        ReDim Preserve m_Inport(value - 1)
                        'Param zuweisen
                        For i = 0 To m_Inport.Length - 1
                            m_Inport(i).IO = eIOType.Inport
                            m_Inport(i).Connectable = True
                            If (IsNothing(m_Inport(i).Name)) Then m_Inport(i).Name = ""
                        Next
                        ' Source types cannot take a wire on input 0, and sinks offer no
                        ' connectable output; all other types keep a connectable output.
                        ' UpdateGraphics then recomputes positions, names and signal types for the
                        ' new count.
                        Select Case m_CompType
                            Case eCompType.Wert, eCompType.Sensor, eCompType.Kontakt, eCompType.Zeit, eCompType.Signal_In
                                m_Inport(0).Connectable = False
                                m_Outport.Connectable = True
                            Case eCompType.Aktor, eCompType.Motor, eCompType.Macro, eCompType.Meldung, eCompType.Signal_Out
                                m_Inport(0).Connectable = True
                                m_Outport.Connectable = False
                            Case Else
                                m_Outport.Connectable = True
                        End Select
                        UpdateGraphics()
                    End If
                Catch ex As Exception
                    storeException(ex)
                End Try

            End Set
        End Property

        ''' <summary>
        ''' The getter returns the live array, so element writes through it do not run Execute. The
        ''' setter resizes through InportCount first, so the type rules and layout run, and then
        ''' overwrites each pin with the supplied one, position and name included.
        ''' </summary>
        Public Property Inport() As clComponentPin()
            Get
                Return m_Inport
            End Get
            Set(value As clComponentPin())
                InportCount = value.Count
                For i = 0 To value.Count - 1
                    m_Inport(i) = value(i)
                Next
            End Set
        End Property
        Public Property Inport(Index As Integer) As clComponentPin
            Get
                Try
                    If Not IsNothing(m_Inport) Then
                        If isinLimit(Index, 0, m_Inport.Count - 1) Then
                            Return m_Inport(Index)
                        End If
                    End If
                Catch ex As Exception
                    storeException(ex)
                End Try
                Return New clComponentPin
            End Get
            Set(CompPin As clComponentPin)
                ' pinChanged compares the whole structure, so a change of NetID or name also
                ' counts as a change, not just a change of Value.
                Dim pinChanged As Boolean

                Try
                    If Not IsNothing(m_Inport) Then
                        If isinLimit(Index, 0, m_Inport.Count - 1) Then
                            pinChanged = Not m_Inport(Index).Equals(CompPin)
                            m_Inport(Index) = CompPin
                            Select Case m_CompType
                                ' Flip-flops evaluate only when the pin changed to a non-zero
                                ' value, so a falling edge leaves the stored state alone.
                                Case eCompType.Flip     '---------------------------
                                    If pinChanged And Not CompPin.Value = 0 Then
                                        Execute()
                                    End If
                                ' Input 2 sets the counting direction: 0 counts up (+1), any other
                                ' value counts down (-1). Execute then runs for any change, the
                                ' direction pin included.
                                Case eCompType.Zähler, eCompType.AnaZähler
                                    If Index = 2 Then
                                        Me.CounterDir = If(m_Inport(Index).Value = 0, 1, -1)
                                    End If
                                    If pinChanged Then Execute()
                                ' PWM duty and motor speed are passed through setLimit with 0..100
                                ' on the stored pin before evaluation.
                                Case eCompType.PWM, eCompType.Motor
                                    setLimit(m_Inport(Index).Value, 0, 100)
                                    If pinChanged Then Execute()
                                ' A rising input records its 1-based position, so input index 1
                                ' going high makes the output 2. Returning to 0 changes nothing.
                                Case eCompType.Merker
                                    If pinChanged And Not CompPin.Value = 0 Then
                                        Me.m_AnaMultiPlexID = Index + 1
                                        Execute()
                                    End If
                                ' Actors run Execute on every write, even an unchanged one, so
                                ' AktorChanged is raised each time.
                                Case eCompType.Aktor
                                    Execute()

                                Case Else
                                    If pinChanged Then Execute()
                            End Select
                        End If
                    End If
                Catch ex As Exception
                    storeException(ex)
                End Try
            End Set
        End Property

        Public Property Outport() As clComponentPin
            Get
                Return m_Outport
            End Get
            Set(value As clComponentPin)
                ' Replacing the output pin runs Execute when anything in it differs. For Wert,
                ' Sensor and Kontakt, Execute only raises OutPortChanged with the stored value, so
                ' this is how a source block announces a new value.
                Dim OutportChanged As Boolean = Not m_Outport.Equals(value)
                m_Outport = value
                If OutportChanged Then
                    Execute()
                End If
            End Set
        End Property


        '*************************************
        ' Attribut
        ' Objekt Position
        ' Nicht ReadOnly
        '*************************************
        Public Property Location As PointF
            Get
                Return (m_Location)
            End Get
            Set(Value As PointF)
                ' Moving runs UpdateGraphics only on a real change. That call also resets the pin
                ' names, the timer interval and the timer state for the type.
                Dim LocationChanged As Boolean = Not m_Location.Equals(Value)
                m_Location = Value
                If LocationChanged Then UpdateGraphics()
            End Set
        End Property

        '**********************************************************************************************
        ' Nicht ReadOnly
        ' für Bedienung in einem Property Window
        '**********************************************************************************************
        Public Property CompType As eCompType
            Get
                Return (m_CompType)
            End Get
            Set(Value As eCompType)
                ' Changing the type only lays the block out again; the input count is not adjusted
                ' here. Types such as Zähler index input 2 during layout, so InportCount has to
                ' match the new type.
                Dim CompTypeChanged As Boolean = Not m_CompType.Equals(Value)
                m_CompType = Value
                If CompTypeChanged Then UpdateGraphics()
            End Set
        End Property

        '**********************************************************************************************
        ' Attribut Schwelle1 Stycon
        ' Nicht Read Only
        '**********************************************************************************************
        Public Property SchwelleMin() As Single
            Get
                Return m_SchwelleMin
            End Get
            Set(Value As Single)
                ' Thresholds used by SMT (hysteresis) and AnaControl (window); a change
                ' re-evaluates the block at once.
                Dim SchwelleChanged As Boolean = Not m_SchwelleMin.Equals(Value)
                m_SchwelleMin = Value
                If SchwelleChanged Then Execute()
            End Set
        End Property
        '*********************************************************************************************
        ' Schwelle 2 Stycon
        '*********************************************************************************************
        Public Property SchwelleMax() As Single
            Get
                Return m_SchwelleMax
            End Get
            Set(Value As Single)
                Dim SchwelleChanged As Boolean = Not m_SchwelleMax.Equals(Value)
                m_SchwelleMax = Value
                If SchwelleChanged Then Execute()
            End Set
        End Property
        '**********************************************************************************************
        ' Attribut Verstärkung Operationsverstärker
        ' Nicht ReadOnly
        '**********************************************************************************************
        Public Property Gain() As Single
            Get
                Return (m_Gain)
            End Get
            Set(Value As Single)
                ' The requested gain is passed through setLimit with -1000..1000. A magnitude
                ' below 0.01 is then replaced by 0.01 with the sign of the request: 0.004 becomes
                ' 0.01 and -0.002 becomes -0.01. Execute runs only when the request differed from
                ' the previous gain.
                Dim ValueChanged As Boolean = Not m_Gain.Equals(Value)
                m_Gain = Value
                setLimit(m_Gain, -1000, 1000)
                If m_Gain > -0.01 AndAlso m_Gain < 0.01 Then m_Gain = 0.01 * Sign(Value)   'Verstärkung darf nicht 0 sein
                If ValueChanged Then Execute()
            End Set
        End Property

        '**********************************************************************************************
        ' Attribut Reglerzeit  Tn Idealer I-Regler
        ' Nicht Read Only
        '**********************************************************************************************
        Public Property ReglerTimeTn As Integer
            Get
                Return m_ReglerTimeTn
            End Get
            Set(value As Integer)
                m_ReglerTimeTn = value
                setLimit(m_ReglerTimeTn, 1, 1000000)
            End Set
        End Property

        '**********************************************************************************************
        ' Zeitschalter
        ' ist nicht ReadOnly
        '**********************************************************************************************
        Public Property TimeProgs As List(Of clTimeProgItemTimes)
            Get
                Return (m_TimeProgItems)
            End Get
            Set(Value As List(Of clTimeProgItemTimes))
                ' Equals compares list references, so assigning the same list instance counts as
                ' unchanged. A new list on a Zeit block calls Timer_Tick directly, so the output
                ' follows the new schedule without waiting for the next tick.
                Dim ValueChanged As Boolean = Not m_TimeProgItems.Equals(Value)
                m_TimeProgItems = Value
                If ValueChanged And CompType = eCompType.Zeit Then Timer_Tick(m_Timer, Nothing)
            End Set
        End Property
        '*********************************************************************************************
        ' Impulsdauer ein/aus für Verzögerungsbaustein in s
        '*********************************************************************************************
        Public Property DurationOn As Integer
            Get
                Return m_DurationOn
            End Get
            Set(value As Integer)
                ' Delay in m_Timer ticks for a Verz block; 0 makes Execute switch at once without
                ' starting the timer.
                setLimit(value, 0, 1000000)
                m_DurationOn = value
            End Set
        End Property
        Public Property DurationOff As Integer
            Get
                Return m_DurationOff
            End Get
            Set(value As Integer)
                setLimit(value, 0, 1000000)
                m_DurationOff = value
            End Set
        End Property

        '*********************************************************************************************
        ' PWM-Intervall des PWM-Ausgangs in s
        '*********************************************************************************************
        Public Property PWMInterval As Integer
            Get
                Return m_PWMInterval
            End Get
            Set(value As Integer)
                ' Full PWM period in ticks; the high and low phases are fractions of it, set by
                ' the duty on input 0.
                setLimit(value, 1, 1000000)
                m_PWMInterval = value
            End Set
        End Property

        '*********************************************************************************************
        ' Ist Libraryelement
        ' Bei Libraryelementen ist der Timer ausgeschaltet
        ' weil Libraryelemente noch nicht verwendbar sind
        '*********************************************************************************************
        Public ReadOnly Property isLibComp As Boolean
            Get
                Return m_isLibComp
            End Get
        End Property

        ''' <summary>
        ''' Releases the body path and the simulation timer. The Tick handler is removed before the
        ''' timer is disposed.
        ''' </summary>
        Protected Friend Overridable Sub Dispose()
            Try
                BodyPath.Dispose()
                RemoveHandler m_Timer.Tick, AddressOf Timer_Tick
                m_Timer.Dispose()
            Catch ex As Exception
                storeException(ex)
            End Try
        End Sub

        '*************************************
        ' Clone
        ' Kopiert das Objekt
        ' Anwendung: Zwischenspeicher, Undo, Picture
        '*************************************
        Friend Function Clone(Optional CopySelectState As Boolean = True) As clComponentObject
            ' Deep copy through a Newtonsoft.Json round trip. Public properties are written out
            ' and read back into a new instance, whose constructor, matched by its parameter names
            ' CompType, Location and isLibComp, builds fresh timers and graphics paths. Selection
            ' is copied on request and PrevPos is set to the current location; any failure returns
            ' Nothing.
            Try
                Dim CloneObject As clComponentObject
                Dim SerializeString As String

                SerializeString = JsonConvert.SerializeObject(Me)
                CloneObject = JsonConvert.DeserializeObject(Of clComponentObject)(SerializeString)
                If CopySelectState Then CloneObject.Selected = Me.Selected
                CloneObject.PrevPos = Me.Location
                Return CloneObject
            Catch ex As Exception
                storeException(ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' The type and output pin are set before InportCount, because the InportCount setter reads
        ''' m_CompType, writes m_Outport.Connectable and then calls UpdateGraphics.
        ''' </summary>
        Public Sub New(CompType As eCompType, Location As PointF, Optional isLibComp As Boolean = False)
            Try
                m_CompType = CompType       'Komponenten Typ wie Und, Oder, Nicht, usw..
                m_Location = Location
                PrevPos = Location
                m_Timer.Tag = 0
                m_Outport = New clComponentPin With {.IO = eIOType.Outport}
                m_Mirror = False
                AktorName = ""
                SensorName = ""
                m_isLibComp = isLibComp
                m_Timer.Interval = 1000
                If isLibComp Then m_Timer.Stop()        'Timer stoppen, da kein Rechner vorhanden sein sollte
                ' 13 * 60 = 780 and 20 * 60 = 1200 minutes since midnight.
                Dim TimeProgs As New clTimeProgItemTimes(13 * 60, 20 * 60, 1, 4)   'ein neuer Timer ist von 13:00 bis 20:00h in der 1. bis 4. Woche in jedem Monat aktiv, gilt für jeden Tag
                m_TimeProgItems.Add(TimeProgs)
                ' Single-input types get 1 input and all others start with 2. The InportCount
                ' setter then applies setLimit with the type's bounds from getInputCountLimit.
                Select Case CompType
                    Case eCompType.Wert, eCompType.Sensor, eCompType.Zeit,
                         eCompType.Merker, eCompType.TFlip, eCompType.Verz, eCompType.Nicht, eCompType.Impuls, eCompType.PWM,
                         eCompType.I_Regler, eCompType.D_Regler, eCompType.SMT, eCompType.Aktor, eCompType.Motor, eCompType.Macro, eCompType.Meldung
                        InportCount = 1
                    Case Else
                        InportCount = 2
                End Select

                UpdateGraphics()
            Catch ex As Exception
                storeException(ex)
            End Try
        End Sub

        '*************************************
        ' Entfernt alle Netzzeiger in den Pins
        '*************************************
        Friend Sub RemoveConnections()
            ' Clears the net reference of every pin, the output included, by copying each pin,
            ' changing it and writing it back, since Pins returns a structure copy.
            Try
                For i = 0 To PinCount - 1
                    Dim Pin As clComponentPin
                    Pin = Me.Pins(i)
                    Pin.NetID = 0
                    Pins(i) = Pin
                Next
            Catch ex As Exception
                storeException(ex)
            End Try
        End Sub

        '*************************************
        ' Entfernt die Netzzeiger aus einem Pin
        '*************************************
        Friend Sub RemoveConnections(PinIndex As Integer)
            ' Same for one pin; an index outside 0..PinCount-1 is ignored.
            Try
                If isinLimit(PinIndex, 0, PinCount - 1) Then
                    Dim Pin As clComponentPin
                    Pin = Me.Pins(PinIndex)
                    Pin.NetID = 0
                    Pins(PinIndex) = Pin
                End If
            Catch ex As Exception
                storeException(ex)
            End Try
        End Sub

        '*************************************
        ' Resetet alle Eingänge auf Inaktiv
        '*************************************
        Friend Sub ResetValue()
            ' Sets every pin value to zero, the output included, without running Execute; the
            ' Enabled setter runs Execute afterwards.
            Try
                For i = 0 To PinCount
                    Dim Pin As clComponentPin
                    Pin = Me.Pins(i)
                    Pin.Value = 0
                    Pins(i) = Pin
                Next
            Catch ex As Exception
                storeException(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Clears the counting state without touching the timer or the output.
        ''' </summary>
        Friend Sub ResetTimer()
            Counter = 0
            VerzRest = 0
        End Sub

        Friend Sub ResetVoiceTimer()
            m_VoiceTimer.Stop()
        End Sub

        '**********************************************************************************************
        ' Neuen Wert in den Eingang kopieren, wenn die Funktion Enabled ist
        ' Aufruf von einem Stycon oder InternetPortal
        ' Ein Eintrag kann nur durch Selektion erfolgen
        '**********************************************************************************************
        Friend Sub setPinValue(Index As Integer, Value As Single)
            ' Entry point for new input values. Calls are ignored while disabled, for indexes
            ' outside the pins, and for the output pin, whose IO is Outport. For PWM the value
            ' passes through setLimit with 0..100 before it is stored. Execute runs on every call,
            ' even when the value is unchanged.
            Try
                If Not Enabled Then Exit Sub
                If Not isinLimit(Index, 0, PinCount - 1) Then Exit Sub
                Dim Pin As clComponentPin = Me.Pins(Index)
                If Pin.IO = eIOType.Inport Then
                    Select Case m_CompType
                        Case eCompType.PWM      'Limits
                            setLimit(Value, 0, 100)
                    End Select
                    Pin.Value = Value
                    Me.Pins(Index) = Pin    'in die Liste zurückkopieren
                    Execute()           'Funktion ausführen

                End If
            Catch ex As Exception
                storeException(ex)
            End Try
        End Sub


        '****************************************************************************************
        ' Sollte Intern durch Timer und Interrupts erfolgen, die Interrupt:Call an
        ' das Modul auslösen ist zu Aufwändig
        ' serielle/USB kommunikation mit dem Modul bedingt durch Functionlist im Bereich 0..5ms
        '****************************************************************************************
        Friend Sub Execute()
            ' Recomputes the output from the current inputs for the block type and announces it.
            ' Time-based types only start, stop or arm m_Timer here and finish in Timer_Tick. An
            ' input counts as high when it is non-zero.
            Try
                If Not Enabled Then Exit Sub      'wenn Baustein gesperrt, hier nicht bearbeiten
                If m_isLibComp Then                 'Bei Libraryelementen Timer ausschalten
                    m_Timer.Stop()
                    Exit Sub
                End If
                ' This local copy shadows the InportCount property. x accumulates the sum for
                ' Addier, and HighCount counts the non-zero inputs for the gates.
                Dim InportCount As Integer = m_Inport.Count
                Dim HighCount As Integer             'Hilfszähler
                Dim x As Single             'Hilfszähler

                Select Case m_CompType
                    ' Analog sum: inputs 2.5 and 4 give 6.5.
                    Case eCompType.Addier
                        For i = 0 To InportCount - 1
                            x += m_Inport(i).Value
                        Next
                        m_Outport.Value = x
                        RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Analog)
                    ' High only when every input is non-zero: 3 inputs with 2 high give HighCount
                    ' 2, which is not 3, so the output is 0.
                    Case eCompType.Und      '------------------------------------
                        For i = 0 To InportCount - 1
                            If Not m_Inport(i).Value = 0 Then HighCount += 1
                        Next
                        m_Outport.Value = If(HighCount = InportCount, 1, 0)
                        RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                    Case eCompType.Oder     '-----------------------------------
                        For i = 0 To InportCount - 1
                            If Not m_Inport(i).Value = 0 Then HighCount += 1
                        Next
                        m_Outport.Value = If(HighCount > 0, 1, 0)
                        RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                    ' High only when exactly one input is non-zero, so 3 high inputs give 0.
                    Case eCompType.XOder    '-----------------------------------
                        For i = 0 To InportCount - 1
                            If Not m_Inport(i).Value = 0 Then HighCount += 1
                        Next
                        m_Outport.Value = If(HighCount = 1, 1, 0)
                        RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                    Case eCompType.Nicht    '-------------------------------------
                        m_Outport.Value = If(m_Inport(0).Value = 0, 1, 0)
                        RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                    ' A non-zero input 0 drives the output to -1 when EdgeUp is set; a zero input
                    ' 0 drives it to 0 when EdgeDown is set. A non-zero reset on input 1 is
                    ' applied last and therefore wins.
                    Case eCompType.FS       '-------------------------------------
                        If EdgeUp And Not m_Inport(0).Value = 0 Then    'flankengesteuert
                            m_Outport.Value = -1        '0->1
                            RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                        End If
                        If EdgeDown And m_Inport(0).Value = 0 Then    'flankengesteuert
                            m_Outport.Value = 0
                            RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                        End If
                        If Not m_Inport(1).Value = 0 Then          'Reset
                            m_Outport.Value = 0
                            RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                        End If

                    Case eCompType.Neg   '----------------------------------
                        m_Outport.Value = -m_Inport(0).Value
                        RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Analog)
                    ' A running delay is cancelled on every evaluation and restarted for the
                    ' current input level, so a pulse shorter than the delay never reaches the
                    ' output. Tag tells Timer_Tick which edge is pending.
                    Case eCompType.Verz   'Verzögerung--------------------------------------------------------------------------------------------------------------------------------------------
                        '******************************************************************
                        ' Bei einem Verzögerungselement wird DurationOn und DurationOff
                        ' als Verzögerung verwendet
                        '******************************************************************
                        m_Timer.Stop()          'Verzögerung starten
                        If Not m_Inport(0).Value = 0 Then
                            If DurationOn > 0 Then
                                Counter = 0
                                m_Timer.Tag = 1
                                m_Timer.Start()
                            Else
                                m_Outport.Value = 1
                                RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                            End If
                        Else
                            '********************************
                            ' Verzögerung ausschaltend
                            '********************************
                            If DurationOff > 0 Then
                                Counter = 0
                                m_Timer.Tag = 0
                                m_Timer.Start()
                            Else
                                m_Outport.Value = 0
                                RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                            End If
                        End If
                    ' While input 0 is high, Timer_Tick alternates the output. Starting from a low
                    ' output, the first ImpulsOff ticks stay low before the first pulse. A low
                    ' input stops the timer and forces 0 at once.
                    Case eCompType.Impuls     'Impulse werden ohne Sperrzeiten mit ImpulsOn und ImpulsOff geschaltet
                        If Not m_Inport(0).Value = 0 Then
                            Counter = 0
                            m_Timer.Start()
                        Else
                            Counter = 0                               'Sofort rücksetzen
                            m_Timer.Stop()
                            m_Outport.Value = 0
                            RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                        End If
                    ' Each evaluation while input 0 is non-zero steps Counter by CounterDir and
                    ' passes it through setLimit with 0..CntMax; input 1 resets. The output goes
                    ' high once Counter reaches CntMax and drops below it: with CntMax 3, three
                    ' rising edges counting up set it. Falling edges also run Execute, but input 0
                    ' is then zero, so they do not count.
                    Case eCompType.Zähler   'Zähler------------------------------------------------------------------------------------------------------------------------------------
                        If Not m_Inport(0).Value = 0 Then
                            Counter += CounterDir
                            setLimit(Counter, 0, CntMax)
                        End If
                        If Not m_Inport(1).Value = 0 Then              'Reset
                            Counter = 0
                            m_Outport.Value = 0
                            RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                        End If
                        If Counter >= CntMax And m_Outport.Value = 0 Then
                            m_Outport.Value = 1
                            RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                        ElseIf Counter < CntMax And Not m_Outport.Value = 0 Then
                            m_Outport.Value = 0
                            RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                        End If
                    ' Counts the same way, but the output is the counter itself, and
                    ' OutPortChanged is raised on every evaluation.
                    Case eCompType.AnaZähler  'Zähler------------------------------------------------------------------------------------------------------------------------------------
                        If Not m_Inport(0).Value = 0 Then
                            Counter += CounterDir
                            setLimit(Counter, 0, CntMax)
                            m_Outport.Value = Counter
                        End If
                        If Not m_Inport(1).Value = 0 Then              'Reset
                            Counter = 0
                            m_Outport.Value = 0
                        End If
                        RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Analog)
                    ' The timer runs only while input 0 is non-zero. Timer_Tick adds one per tick
                    ' and latches the output high at tCntMax, for example after 300 ticks of 1000
                    ' ms. Reset zeroes both counter and output.
                    Case eCompType.ZeitZähler  'Zeitzähler------------------------------------------------------------------------------------------------------------------------------------
                        m_Timer.Enabled = Not m_Inport(0).Value = 0
                        If Not m_Inport(1).Value = 0 Then              'Reset
                            Counter = 0
                            m_Outport.Value = 0
                            RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                        End If
                    ' The timer is gated the same way, but each tick adds 1 to the output value
                    ' instead.
                    Case eCompType.ZeitZählerAna  'Zeitzähler------------------------------------------------------------------------------------------------------------------------------------
                        m_Timer.Enabled = Not m_Inport(0).Value = 0
                        If Not m_Inport(1).Value = 0 Then              'Reset
                            Counter = 0
                            m_Outport.Value = 0
                            RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                        End If
                    ' Only sets Counter; the output follows the schedule in Timer_Tick.
                    Case eCompType.Zeit  'Zeitprogramm----------------------------------
                        Counter = 60000

                    ' Set is applied before reset, so with both inputs non-zero the output ends at
                    ' 0.
                    Case eCompType.Flip  'RS-Flip Flop----------------------------------
                        If Not m_Inport(0).Value = 0 Then m_Outport.Value = 1            'nur bei 0 -> 1 setzen
                        If Not m_Inport(1).Value = 0 Then m_Outport.Value = 0            'nur bei 0 -> 1 reset
                        RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                    Case eCompType.TFlip  'T-Flip Flop----------------------------------
                        ' Abs(out - 1) toggles: 0 becomes 1 and 1 becomes 0.
                        If Not m_Inport(0).Value = 0 Then m_Outport.Value = Abs(m_Outport.Value - 1)            'nur bei 0 -> 1 setzen
                        RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)

                    Case eCompType.DIF  'Vergleicher Analoge Eingänge--------------------------
                        ' Strictly greater, so equal inputs give 0.
                        m_Outport.Value = If(m_Inport(0).Value > m_Inport(1).Value, 1, 0)
                        RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                    Case eCompType.OP    'Operationsverstärker -----------------------------
                        ' Difference amplifier: (5 - 3) × Gain 2 = 4.
                        m_Outport.Value = (m_Inport(0).Value - m_Inport(1).Value) * m_Gain
                        RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Analog)

                    Case eCompType.SMT    'Schmittrigger---------------------------------
                        ' Hysteresis: with SchwelleMin 3 and SchwelleMax 7, the output rises only
                        ' above 7 and falls only below 3. Values in between keep the last state
                        ' and raise no event.
                        If m_Inport(0).Value > m_SchwelleMax And m_Outport.Value = 0 Then
                            m_Outport.Value = 1      '0->1
                            RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                        ElseIf m_Inport(0).Value < m_SchwelleMin And Not m_Outport.Value = 0 Then
                            m_Outport.Value = 0      '1->0
                            RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                        End If

                    Case eCompType.PWM    'PWM------------------------------------------
                        ' A duty of 0 or less forces low and 100 or more forces high, without the
                        ' timer. State holds the old level, and the comparison raises the event
                        ' only when the level actually changed. Any duty in between hands over to
                        ' Timer_Tick.
                        Dim State As Boolean = Not m_Outport.Value = 0
                        Select Case m_Inport(0).Value
                            Case <= 0.0
                                m_Timer.Stop()
                                m_Outport.Value = 0
                                If State = (m_Outport.Value = 0) Then RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                            Case >= 100.0
                                m_Timer.Stop()
                                m_Outport.Value = 1
                                If State = (m_Outport.Value = 0) Then RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                            Case Else
                                m_Timer.Start()
                        End Select

                    Case eCompType.P_Regler 'P-Regler-------------------------------------
                        ' Proportional: output = input × Gain.
                        m_Outport.Value = m_Inport(0).Value * m_Gain
                        RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Analog)

                    Case eCompType.I_Regler 'I-Regler (multiplex)-------------------------
                        ' Spreads the gap between the target on input 0 and the current output
                        ' over ReglerTimeTn ticks: target 10, output 0 and Tn 50 give 0.2 per
                        ' tick.
                        Dim x_diff As Single = m_Inport(0).Value - m_Outport.Value
                        m_IReglerOffset = x_diff / ReglerTimeTn   'TaktOffset je Zyklus berechnen
                        m_Timer.Start()

                    Case eCompType.D_Regler 'D-Regler-------------------------------------
                        ' Only starts sampling; the derivative is formed in Timer_Tick.
                        m_Timer.Start()                     'Taktgenerator einschalten
                    Case eCompType.AnaSwitch   'Datenmultiplexer--------------------------------------
                        ' Input 2 selects the source: non-zero passes input 1, zero passes input
                        ' 0.
                        If Not m_Inport(2).Value = 0 Then
                            m_Outport.Value = m_Inport(1).Value
                        Else
                            m_Outport.Value = m_Inport(0).Value
                        End If
                        RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Analog)
                    Case eCompType.Merker    'Merker ist wie Multiplexer aus
                        m_Outport.Value = m_AnaMultiPlexID
                        RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Analog)
                    Case eCompType.Multiplexer  'Datenmultiplexer--------------------------------------
                        ' Binary encoding of the inputs: input i adds 2^i, so inputs 0 and 2 high
                        ' give 1 + 4 = 5.
                        m_Outport.Value = 0             'Reset
                        For i = 0 To m_Inport.Count - 1
                            If Not m_Inport(i).Value = 0 Then
                                m_Outport.Value += 2 ^ i
                            End If
                        Next
                        RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Analog)
                    Case eCompType.AnaControl   '--------------------------------------
                        ' Window test with both limits included: with 3..7, inputs 3 and 7 give 1
                        ' and 7.1 gives 0.
                        If m_Inport(0).Value >= m_SchwelleMin And m_Inport(0).Value <= m_SchwelleMax Then
                            m_Outport.Value = 1
                        Else
                            m_Outport.Value = 0
                        End If
                        RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                    ' Source blocks only announce their stored output value, which is set from
                    ' outside through Outport.
                    Case eCompType.Wert, eCompType.Sensor       'Analoger Eingang
                        RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Analog)
                    Case eCompType.Kontakt      'Digitaler Eingang
                        RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                    Case eCompType.Taster      'Digitaler Eingang mit Rücksetzungszeit
                        ' Announces the current output and starts the timer; on the next tick
                        ' Timer_Tick returns the output to 0.
                        m_Timer.Start()
                        RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                    Case eCompType.Signal_In, eCompType.Signal_Out
                        ' Pass-through that also copies the input's signal type to the output.
                        m_Outport.Value = m_Inport(0).Value
                        m_Outport.SignalType = m_Inport(0).SignalType
                        RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, m_Outport.SignalType)
                    Case eCompType.Aktor      'Aktor
                        ' The level is reduced to 0 or 1 and reported by AktorName rather than
                        ' through a net.
                        m_Outport.Value = If(m_Inport(0).Value = 0, 0, 1)
                        RaiseEvent AktorChanged(AktorName, CInt(m_Outport.Value))
                    Case eCompType.Motor      'PWM Motor
                        ' Speed passes through setLimit with 0..100 and is reported under
                        ' AktorName after CInt, which rounds halves to the even value, so 42.5
                        ' becomes 42.
                        m_Outport.Value = m_Inport(0).Value
                        setLimit(m_Outport.Value, 0, 100)
                        RaiseEvent MotorChanged(AktorName, CInt(m_Outport.Value))
                    Case eCompType.Macro
                        ' MacroChanged is raised only for a non-zero input; a zero input just
                        ' stores 0.
                        m_Outport.Value = m_Inport(0).Value
                        If Not m_Outport.Value = 0 Then RaiseEvent MacroChanged(MacroName)
                    Case eCompType.Meldung      'Meldung
                        m_Outport.Value = m_Inport(0).Value
                        ' Text is sent only when ShowMessage is set; a zero input sends an empty
                        ' text for the same ID.
                        If ShowMessage Then     'nur wenn explizit eingeschaltet wird ist ausgabe erlaubt
                            If Not m_Outport.Value = 0 Then       'Meldung bei 1
                                RaiseEvent MessageChanged(Message, ID)
                            Else
                                RaiseEvent MessageChanged("", ID)
                            End If
                        End If
                        ' While voice output is active, each evaluation restarts the repeat count.
                        ' The voice timer is armed for 500 ms only when the new level matches an
                        ' enabled trigger: VoiceActionEventOn for high, VoiceActionEventOff for
                        ' low.
                        If VoiceActive Then     'neue Rausgabe wurde aktiviert, also Timer Starten
                            m_VoiceRepeatCount = 0                          'RepeatCount zurücksetzen
                            Dim Value As Boolean = Not m_Outport.Value = 0 'Ausgang
                            If (VoiceActionEventOn And Value Or VoiceActionEventOff And Not Value) Then
                                m_VoiceTimer.Interval = 500
                                m_VoiceTimer.Start()
                            End If
                        End If
                End Select
            Catch ex As Exception
                storeException(ex)
            End Try
        End Sub

        '*************************************
        ' Timer:  Timer wird nach Timer.interval Milisekunden ausgelöst
        '*************************************
        Private Sub Timer_Tick(sender As Object, e As EventArgs) Handles m_Timer.Tick
            ' Advances the time-based blocks by one tick. Nothing happens while the block is
            ' disabled or SystemBoot is set, and library blocks stop their timer here.
            Try
                If Not Enabled Then Exit Sub            'wenn nicht Enabled, ist die Funktion gestoppt, also keine Bearbeitung
                If SystemBoot Then Exit Sub             'im boot Vorgang wird der Timer nicht ausgewertet. Kennte zu fehlern im Outputregister führen
                If m_isLibComp Then                     'bei Libraryelementen wird sofort der Timer abgeschaltet
                    m_Timer.Stop()
                    Exit Sub
                End If
                Select Case m_CompType
                    ' Counts ticks since Execute armed the delay. With DurationOn 5 the output
                    ' goes high on the fifth tick, when VerzRest = 5 - 5 = 0; the off-delay works
                    ' the same way with DurationOff.
                    Case eCompType.Verz 'Verzögerungselement ON/OFF---------------------------------------------------------------------------
                        Counter += 1
                        If CInt(m_Timer.Tag) = 1 Then     'Einschaltverzögerung        Timer.Tag enthält den Zustand bei dem AutoReset beim Start des Zählers
                            VerzRest = DurationOn - Counter
                            If VerzRest <= 0 Then       'Verzögerung beendet
                                m_Timer.Stop()
                                VerzRest = 0
                                m_Outport.Value = 1
                                RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                            End If
                        Else                        'Ausschaltverzögerung
                            VerzRest = DurationOff - Counter
                            If VerzRest <= 0 Then
                                m_Timer.Stop()
                                VerzRest = 0
                                m_Outport.Value = 0
                                RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                            End If
                        End If
                        RaiseEvent needRefresh(Me)
                    ' Counter measures ticks in the current level: the high level ends at ImpulsOn
                    ' and the low level at ImpulsOff, so 50/50 gives 50 ticks on and 50 off. Both
                    ' checks run in one tick, so with ImpulsOff 0 the low level ends in the same
                    ' tick it began.
                    Case eCompType.Impuls       'Impulsgenerator----------------------------------------------------------------------------
                        Counter += 1
                        If Not m_Outport.Value = 0 Then     'Einschalten
                            If Counter < ImpulsOn Then Exit Select
                            Counter = 0
                            m_Outport.Value = 0
                            RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                            RaiseEvent needRefresh(Me)
                        End If
                        If m_Outport.Value = 0 Then     'Ausschalten
                            If Counter < ImpulsOff Then Exit Select
                            Counter = 0
                            m_Outport.Value = 1
                            RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                            RaiseEvent needRefresh(Me)
                        End If

                    Case eCompType.Zeit         'Zeitprogramm------------------------------------------------------------------------------
                        ' Switches to a 10 s interval and aligns the output with the schedule,
                        ' raising the event only when the level differs.
                        m_Timer.Interval = 10000 '10s Aktualisierung
                        Dim DayTime As Boolean = getDayTime(TimeProgs)
                        ' Compares the current level with the schedule: output 1 while DayTime is
                        ' False differ, so the output becomes 0.
                        If Not ((Not m_Outport.Value = 0) = DayTime) Then  'Ausgang ist verschieden zur DayTime, dann Ausgang ändern
                            m_Outport.Value = If(DayTime, 1, 0)
                            RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                        End If
                    Case eCompType.ZeitZähler        'Zähler mit Zeitbasis--------------------------------------------------------------------------------
                        Counter += 1
                        ' Reaching tCntMax latches the output high and stops the timer; Counter is
                        ' reset so the next start begins from zero.
                        If Counter >= tCntMax Then
                            m_Timer.Stop()
                            m_Outport.Value = 1
                            Counter = 0
                            RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                        End If
                        RaiseEvent needRefresh(Me)
                    Case eCompType.ZeitZählerAna  'Zähler mit Zeitbasis Ana--------------------------------------------------------------------------------
                        If Not m_Inport(0).Value = 0 Then
                            m_Outport.Value += 1
                            RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                        End If
                        RaiseEvent needRefresh(Me)
                    Case eCompType.PWM         'Impulsgenerator----------------------------------------------------------------------------
                        ' Counter measures the current level. High ends after duty/100 ×
                        ' PWMInterval ticks and low after (100 - duty)/100 × PWMInterval: duty 30
                        ' and interval 50 give 15 ticks high and 35 low. A duty at or beyond the
                        ' limits forces a steady level, and needRefresh is raised only when the
                        ' level changed in this tick.
                        Counter += 1
                        Dim tempOut As Single = m_Outport.Value
                        Select Case m_Inport(0).Value
                            Case <= 0.0
                                If Not m_Outport.Value = 0 Then
                                    Counter = 0
                                    m_Outport.Value = 0
                                    RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                                End If
                            Case >= 100.0
                                If m_Outport.Value = 0 Then
                                    Counter = 0
                                    m_Outport.Value = 1
                                    RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                                End If
                            Case Else
                                If Not m_Outport.Value = 0 Then  'Einschalten
                                    If Counter >= m_Inport(0).Value / 100 * m_PWMInterval Then
                                        Counter = 0
                                        m_Outport.Value = 0
                                        RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                                    End If
                                Else                          'Ausschalten
                                    If Counter >= (100.0 - m_Inport(0).Value) / 100 * m_PWMInterval Then
                                        Counter = 0
                                        m_Outport.Value = 1
                                        RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                                    End If
                                End If
                        End Select
                        If Not tempOut = m_Outport.Value Then
                            RaiseEvent needRefresh(Me)
                        End If
                    Case eCompType.I_Regler       'I-Regler (multiplex)
                        ' Adds the step each tick and snaps to the target once the remaining gap
                        ' is no larger than one step; with a step of 0.2, a gap of 0.1 to target
                        ' 10 snaps to exactly 10. A zero step stops the timer, but this tick's
                        ' output is still sent.
                        If m_IReglerOffset = 0 Then m_Timer.Stop()   'Offset ist Null, dann ist der Sollwert erreicht
                        'Neuen Wert in Reglerausgang schreiben und darf nicht überschreiten
                        m_Outport.Value += m_IReglerOffset
                        If Abs(m_Inport(0).Value - m_Outport.Value) <= Abs(m_IReglerOffset) Then
                            m_Timer.Stop()
                            m_Outport.Value = m_Inport(0).Value
                        End If
                        RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Analog)
                        RaiseEvent needRefresh(Me)

                    Case eCompType.D_Regler 'D-Regler
                        '*******************************************************************************************
                        ' D-Regler Einheit: (1/Tact)
                        '*******************************************************************************************
                        Counter += 1
                        If Counter < ReglerTimeTn Then Exit Select
                        Counter = 0
                        m_InportValue.Add(New tInportValue(Now.ToOADate, m_Inport(0).Value))
                        While m_InportValue.Count > 2
                            m_InportValue.RemoveAt(0)
                        End While
                        If m_InportValue.Count < 2 Then Exit Sub
                        'Aktuellen Zustand speichern
                        Dim y_diff As Single = m_InportValue(1).Value - m_InportValue(0).Value      'die Differenz der Eingangswerte
                        Dim tDiff As Single = (m_InportValue(1).Time - m_InportValue(0).Time) * 86400  'Zeitdifferenz in s
                        If tDiff = 0 Then Exit Sub
                        m_Outport.Value = y_diff / tDiff     'Akt Reglerwert ermitteln
                        If y_diff = 0 Then
                            m_Timer.Stop()          'ist der Vorgängerwert gleich dem Aktuellen, dann ist die Regelgröße erreicht, dannn beenden
                            m_Outport.Value = 0
                        End If
                        RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Analog)
                        RaiseEvent needRefresh(Me)

                    Case eCompType.Taster 'Taster (Timeout)
                        ' One tick after Execute started it, the button output falls back to 0 and
                        ' the timer stops.
                        m_Timer.Stop()
                        m_Outport.Value = 0
                        RaiseEvent OutPortChanged(Me, m_Outport.NetID, m_Outport.Value, eSignalType.Digital)
                End Select

            Catch ex As Exception
                storeException(ex)
            End Try

        End Sub

        '*************************************
        ' VoiceTimer: Audioausgabe
        '*************************************
        Private Sub VoiceTimer_Tick(sender As Object, e As EventArgs) Handles m_VoiceTimer.Tick
            Try
                If Not Enabled Then
                    m_VoiceTimer.Stop()
                    Exit Sub
                End If
                If VoiceAlarmMedia.ToLower = "<none>" Then VoiceAlarmMedia = ""
                RaiseEvent AudioMessage(New clAudioMessage With {
                                        .Message = Message,
                                        .RingTone = VoiceAlarmMedia,
                                        .SourceID = ID,
                                        .AudioDevice = AudioDevice,
                                        .Settings = VoiceSettings,
                                        .ContinueConversation = False
                                        })
                If VoiceRepeat = 0 Then                 'kein Repeat
                    m_VoiceTimer.Stop()
                    Return
                End If
                'Repeat
                m_VoiceTimer.Interval = VoicePause * 1000 ' VoicePause in s
                m_VoiceRepeatCount += 1
                If m_VoiceRepeatCount > VoiceRepeat Then
                    m_VoiceTimer.Stop()
                    m_VoiceRepeatCount = 0               'RepeatCounter zurücksetzen
                End If
            Catch ex As Exception
                storeException(ex)
            End Try
        End Sub

        '*************************************
        ' Zeichnet die Fläche in das GraphicsPath
        '*************************************
        Private Sub UpdateGraphics()
            ' Rebuilds both paths from scratch, lays out body and pins for the type group, adds
            ' the corner marker, and finally sets pin names, signal types and timer state. Names
            ' are cleared first so only the type's own labels remain, and the interval returns to
            ' 1000 ms on every call.
            Try
                '*****************************************************************************************
                ' Löschen
                '*****************************************************************************************
                BodyPath = New Drawing2D.GraphicsPath
                UsageCountPath = New Drawing2D.GraphicsPath
                Dim BodyWidth As Integer = 50
                ' Height grows with the inputs: 2 inputs give 2 × 40 = 80.
                Dim BodyHeight As Integer = m_Inport.Count * PinOffset
                '*****************************************************************************************
                ' Standard Einstellungen
                m_Timer.Interval = 1000  'Interval ist angegeben in ms
                For i = 0 To m_Inport.Count - 1
                    m_Inport(i).Name = ""
                Next
                m_Outport.Name = ""
                '*****************************************************************************************
                'Der Rest wird je nach Bedarf Layoutet
                Select Case m_CompType
                    Case eCompType.Und, eCompType.Oder, eCompType.XOder, eCompType.Addier, eCompType.DIF, eCompType.OP,
                         eCompType.Zähler, eCompType.ZeitZähler, eCompType.ZeitZählerAna, eCompType.AnaZähler, eCompType.AnaSwitch, eCompType.Merker, eCompType.Multiplexer, eCompType.Flip, eCompType.FS
                        ' The body sits PinLength to the right of Location, with inputs on the
                        ' left at half-pitch steps and the output centred on the right. For
                        ' Location (100, 200) with 2 inputs: body x 120..170, y 200..280; inputs
                        ' at (100, 220) and (100, 260); output at (190, 240). Mirror swaps the two
                        ' x values.
                        DrawingSize = New Size(PinOffset + BodyWidth, BodyHeight)       'Flächengröße
                        Dim rect As New RectangleF(m_Location.X + PinLength, m_Location.Y, BodyWidth, BodyHeight)
                        BodyPath.AddRectangle(rect)                 'Fläche aufziehen
                        Dim XInPort As Single = m_Location.X    'vorbelegen Inport Links
                        Dim XOutPort As Single = rect.Right + PinLength      'vorbelegen Outport Rechts
                        If m_Mirror Then swap(XInPort, XOutPort)
                        'in
                        For j = 0 To m_Inport.Count - 1
                            m_Inport(j).Location = New PointF(XInPort, CInt(m_Location.Y + (j + 0.5) * PinOffset))
                        Next
                        'Out Port
                        m_Outport.Location = New PointF(XOutPort, CInt(rect.Top + rect.Height / 2))

                    Case eCompType.AnaControl, eCompType.TFlip, eCompType.Nicht, eCompType.Neg, eCompType.Verz, eCompType.Impuls, eCompType.PWM,
                         eCompType.P_Regler, eCompType.I_Regler, eCompType.D_Regler, eCompType.SMT
                        ' Single-input types use the same body but place input 0 at Location.Y +
                        ' 20, half a pitch down, which is the centre of a one-input body. A Nicht
                        ' block also gets its output preset to the inverse of its input.
                        DrawingSize = New Size(PinOffset + BodyWidth, BodyHeight)
                        Dim rect As New RectangleF(m_Location.X + PinLength, m_Location.Y, BodyWidth, BodyHeight)
                        BodyPath.AddRectangle(rect)                 'Fläche aufziehen
                        Dim XInPort As Single = m_Location.X    'vorbelegen Inport Links
                        Dim XOutPort As Single = rect.Right + PinLength      'vorbelegen Outport Rechts
                        If m_Mirror Then swap(XInPort, XOutPort)
                        'in
                        m_Inport(0).Location = New PointF(XInPort, CInt(m_Location.Y + PinOffset / 2))
                        m_Outport.Location = New PointF(XOutPort, CInt(rect.Top + rect.Height / 2))
                        If m_CompType = eCompType.Nicht Then m_Outport.Value = If(Not m_Inport(0).Value = 0, 0, 1)

                    Case eCompType.Wert, eCompType.Sensor, eCompType.Kontakt, eCompType.Zeit, eCompType.Signal_In, eCompType.Taster
                        ' Sources draw a 30-high box 5 below Location, BodyWidth + PinLength wide,
                        ' with both pins at its vertical centre, Location.Y + 20. Mirroring shifts
                        ' the box right by PinLength and puts the output at Location.X.
                        DrawingSize = New Size(PinOffset + BodyWidth, BodyHeight)       'Flächengröße
                        Dim XInPort, XOutPort As Single
                        Dim rect As RectangleF
                        If m_Mirror Then
                            rect = New RectangleF(m_Location.X + PinLength, m_Location.Y + 5, BodyWidth + PinLength, 30)
                            XInPort = rect.Right
                            XOutPort = m_Location.X
                        Else
                            rect = New RectangleF(m_Location.X, m_Location.Y + 5, BodyWidth + PinLength, 30)
                            XInPort = m_Location.X      'vorbelegen Inport Links
                            XOutPort = rect.Right + PinLength   'vorbelegen Outport Rechts
                        End If
                        BodyPath.AddRectangle(rect)                 'Fläche aufziehen
                        'IO
                        m_Inport(0).Location = New PointF(XInPort, CInt(rect.Top + rect.Height / 2))
                        m_Outport.Location = New PointF(XOutPort, CInt(rect.Top + rect.Height / 2))
                    Case eCompType.Aktor, eCompType.Motor, eCompType.Macro, eCompType.Meldung, eCompType.Signal_Out
                        ' Sinks use a fixed 40-high drawing area (30 + 2 × 5). Mirroring moves the
                        ' box to Location.X and the input beyond its right edge by PinLength.
                        Dim h = 30
                        Dim v = 5
                        DrawingSize = New Size(PinOffset + BodyWidth, h + 2 * v)       'Flächengröße
                        Dim XInPort, XOutPort As Single
                        Dim rect As RectangleF
                        If m_Mirror Then
                            rect = New RectangleF(m_Location.X, m_Location.Y + v, BodyWidth + PinLength, h)
                            XInPort = rect.Right + PinLength
                            XOutPort = m_Location.X
                        Else
                            rect = New RectangleF(m_Location.X + PinLength, m_Location.Y + v, BodyWidth + PinLength, h)
                            XInPort = m_Location.X                 'vorbelegen Inport Links
                            XOutPort = rect.Right                   'vorbelegen Outport Rechts
                        End If
                        BodyPath.AddRectangle(rect)                 'Fläche aufziehen
                        'IO
                        For j = 0 To m_Inport.Count - 1
                            m_Inport(j).Location = New PointF(XInPort, CInt(m_Location.Y + (j + 0.5) * PinOffset))
                        Next
                        m_Outport.Location = New PointF(XOutPort, CInt(rect.Top + rect.Height / 2))
                End Select

                '*****************************************************************************************
                ' Baustein Kennzeichen
                '*****************************************************************************************
                Dim r = BodyPath.GetBounds
                ' 15 × 12 marker rectangle inset by 1 from the top-left corner of the body bounds.
                UsageCountPath.AddRectangle(New RectangleF(r.Left + 1, r.Top + 1, 15, 12))
                '*****************************************************************************************
                ' Default Werte
                '*****************************************************************************************
                Select Case m_CompType
                    Case eCompType.Wert, eCompType.Sensor  'Timer und OutputType anpassen
                        m_Timer.Stop()
                        m_Outport.SignalType = eSignalType.Analog
                    Case eCompType.Motor
                        m_Timer.Stop()
                        m_Inport(0).SignalType = eSignalType.Analog
                    Case eCompType.ZeitZähler     'Zähler mit Zeitbasis
                        m_Inport(0).Name = "S"
                        m_Inport(1).Name = "R"
                        m_Inport(0).SignalType = eSignalType.Digital
                        m_Inport(1).SignalType = eSignalType.Digital
                        m_Outport.SignalType = eSignalType.Digital
                    Case eCompType.ZeitZählerAna     'Zähler mit Zeitbasis
                        m_Inport(0).Name = "S"
                        m_Inport(1).Name = "R"
                        m_Inport(0).SignalType = eSignalType.Digital
                        m_Inport(1).SignalType = eSignalType.Digital
                        m_Outport.SignalType = eSignalType.Analog
                    Case eCompType.Zähler
                        m_Timer.Stop()
                        m_Inport(0).Name = "S"
                        m_Inport(1).Name = "R"
                        m_Inport(2).Name = "D"
                        For i = 0 To m_Inport.Count - 1
                            m_Inport(i).SignalType = eSignalType.Digital
                        Next
                        m_Outport.SignalType = eSignalType.Digital
                    Case eCompType.AnaZähler
                        m_Timer.Stop()
                        m_Inport(0).Name = "S"
                        m_Inport(1).Name = "R"
                        m_Inport(2).Name = "D"
                        For i = 0 To m_Inport.Count - 1
                            m_Inport(i).SignalType = eSignalType.Digital
                        Next
                        m_Outport.SignalType = eSignalType.Analog
                    Case eCompType.Zeit     'Zeitschalter
                        m_Timer.Enabled = Not m_isLibComp
                        m_Outport.SignalType = eSignalType.Digital
                    Case eCompType.Flip, eCompType.FS
                        m_Timer.Stop()
                        m_Inport(0).Name = "S"
                        m_Inport(1).Name = "R"
                        For i = 0 To m_Inport.Count - 1
                            m_Inport(i).SignalType = eSignalType.Digital
                        Next
                        m_Outport.SignalType = eSignalType.Digital
                    Case eCompType.DIF
                        m_Timer.Stop()
                        For i = 0 To m_Inport.Count - 1
                            ' Inputs are labelled A, B, C, … by character code.
                            m_Inport(i).Name = Chr(Asc("A") + i)
                            m_Inport(i).SignalType = eSignalType.Analog
                        Next
                        m_Outport.SignalType = eSignalType.Digital
                    Case eCompType.Addier
                        m_Timer.Stop()
                        For i = 0 To m_Inport.Count - 1
                            m_Inport(i).Name = Chr(Asc("A") + i)
                            m_Inport(i).SignalType = eSignalType.Analog
                        Next
                        m_Outport.SignalType = eSignalType.Analog
                    Case eCompType.OP
                        m_Timer.Stop()
                        For i = 0 To m_Inport.Count - 1
                            ' Labels step by two character codes from "+", so the first input is
                            ' "+" and the second "-".
                            m_Inport(i).Name = Chr(Asc("+") + 2 * i)
                            m_Inport(i).SignalType = eSignalType.Analog
                        Next
                        m_Outport.SignalType = eSignalType.Analog
                    Case eCompType.PWM
                        m_Timer.Enabled = Not m_isLibComp
                        m_Inport(0).SignalType = eSignalType.Analog
                        m_Outport.SignalType = eSignalType.Digital
                    Case eCompType.AnaControl
                        m_Timer.Stop()
                        m_Inport(0).SignalType = eSignalType.Analog
                        m_Outport.SignalType = eSignalType.Digital
                    Case eCompType.SMT
                        m_Timer.Stop()
                        m_Inport(0).SignalType = eSignalType.Analog
                        m_Outport.SignalType = eSignalType.Digital
                    Case eCompType.Merker    'Merker ist wie Datenmultiplexer aus
                        m_Timer.Stop()
                        For i = 0 To m_Inport.Count - 1
                            m_Inport(i).SignalType = eSignalType.Digital
                            With m_Inport(i)
                                ' Merker inputs are labelled 1, 2, 3, …, matching the output value
                                ' each input produces.
                                .Name = (i + 1).ToString
                            End With
                        Next
                        m_Outport.SignalType = eSignalType.Analog
                    Case eCompType.Neg, eCompType.P_Regler
                        m_Timer.Stop()
                        m_Inport(0).SignalType = eSignalType.Analog
                        m_Outport.SignalType = eSignalType.Analog
                    Case eCompType.I_Regler, eCompType.D_Regler
                        'avoid simulation start in edit mode
                        m_Timer.Enabled = Not m_isLibComp
                        m_Inport(0).SignalType = eSignalType.Analog
                        m_Outport.SignalType = eSignalType.Analog
                    Case eCompType.AnaSwitch    'Datenmultiplexer
                        m_Timer.Stop()
                        ' The first two inputs are analog A and B; input 2 is the digital selector
                        ' S.
                        For i = 0 To m_Inport.Count - 2
                            m_Inport(i).Name = Chr(Asc("A") + i)
                            m_Inport(i).SignalType = eSignalType.Analog
                        Next
                        m_Inport(2).Name = "S"
                        m_Inport(2).SignalType = eSignalType.Digital
                        m_Outport.SignalType = eSignalType.Analog
                    Case eCompType.Multiplexer     'Datenmultiplexer
                        m_Timer.Stop()
                        For i = 0 To m_Inport.Count - 1
                            With m_Inport(i)
                                ' Labels show each input's binary weight: 1, 2, 4, 8, ….
                                .Name = (2 ^ i).ToString
                            End With
                            m_Inport(i).SignalType = eSignalType.Digital
                        Next
                        m_Outport.SignalType = eSignalType.Analog
                    Case Else 'Default
                        m_Timer.Stop()
                        m_Outport.SignalType = eSignalType.Digital          'alle anderen sind mit Single berechenbar
                        m_Inport(0).SignalType = eSignalType.Digital
                End Select
            Catch ex As Exception
                storeException(ex)
            End Try
        End Sub

        ''' <summary>
        ''' True when any time program covers the current weekday and minute of the day; the first
        ''' match ends the search. Minutes are hours × 60 + minutes, so 13:30 is 810, inside the
        ''' constructor's default 780..1200. An empty list or an error gives False.
        ''' </summary>
        Private Function getDayTime(TimeProgItems As List(Of clTimeProgItemTimes)) As Boolean
            Try
                Dim WeekDay As Integer = getWeekDay()        'akt Tag
                Dim DayTime As Integer = Now.Hour * 60 + Now.Minute    'akt Zeit in Minuten
                For Each TimeProgItem In TimeProgItems
                    If isinLimit(WeekDay, TimeProgItem.StartDay, TimeProgItem.EndDay) Then      'Woche und tag.
                        If isinLimit(DayTime, TimeProgItem.StartTime, TimeProgItem.EndTime) Then    'zeit
                            Return True         'DayTime in Limit von StartBis EndTime
                        End If
                    End If
                Next
            Catch ex As Exception
                storeException(ex)
            End Try
            Return False
        End Function

        '************************************************************************************
        ' Returns WeekDay Montag = 0
        '************************************************************************************
        Private Function getWeekDay() As Integer
            ' Shifts DayOfWeek, which has Sunday = 0, so that Monday is 0 and Sunday 6: (7 + 0 -
            ' 1) Mod 7 = 6. On a holiday TimeProgHoliday is returned instead.
            If isHoliday() Then Return TimeProgHoliday          'Feiertag
            Return (7 + CInt(Now.DayOfWeek) - 1) Mod 7
        End Function

        ''' <summary>
        ''' Allowed input counts per type. The variable gates, Addier, Merker and Multiplexer take
        ''' 2..Grid (10). DIF, OP, the time counters and the flip-flops take exactly 2. The counters
        ''' and AnaSwitch take exactly 3, and every other type exactly 1. InportCount and
        ''' isPinCountInLimit rely on these bounds.
        ''' </summary>
        Private Sub getInputCountLimit(ByRef min As Integer, ByRef max As Integer)
            Select Case m_CompType
                Case eCompType.Und, eCompType.Oder, eCompType.XOder, eCompType.Addier, eCompType.Merker, eCompType.Multiplexer  'Minimum 2 Eingänge
                    min = 2
                    max = Grid
                Case eCompType.DIF, eCompType.OP, eCompType.ZeitZähler, eCompType.ZeitZählerAna, eCompType.Flip, eCompType.FS  '2 Eingänge
                    min = 2
                    max = 2
                Case eCompType.Zähler, eCompType.AnaZähler, eCompType.AnaSwitch
                    min = 3
                    max = 3
                Case Else
                    min = 1
                    max = 1
            End Select
        End Sub

        Friend Sub setPortErrorFlag(OnOff As Boolean)
            PortError = OnOff
        End Sub

    End Class

    Public Class clNetObject
        Public wire As clWireObject
        Public dots As New List(Of PointF)
    End Class

    ''' <summary>
    ''' A connection drawn as a polyline. LinePath is the current geometry, and PrevLinePath is a
    ''' copy taken after construction and after Smooth. Nodes lists the pins the wire attaches to;
    ''' Value and SignalType hold what it carries.
    ''' </summary>
    Public Class clWireObject
        Public NetID As Integer
        Friend LinePath As Drawing2D.GraphicsPath                   'Line
        Friend PrevLinePath As Drawing2D.GraphicsPath               'Prev Line
        Public Nodes As New List(Of tNode)
        Public Selected As Boolean                                  'Selektiert
        Public Value As Single
        Public SignalType As eSignalType
        Public ConnectionError As Boolean                           'Kennzeichen, wenn Baustein gelöscht wurde
        Public ErrorMessage As String = ""

        Public Sub New()
            LinePath = New Drawing2D.GraphicsPath
            PrevLinePath = New Drawing2D.GraphicsPath
        End Sub

        ''' <summary>
        ''' Two-point wire; the previous path starts as a copy of it.
        ''' </summary>
        Public Sub New(pt1 As PointF, pt2 As PointF)
            LinePath = New Drawing2D.GraphicsPath
            LinePath.AddLine(pt1, pt2)
            PrevLinePathClone()
        End Sub

        Public Sub New(pt() As PointF)
            LinePath = New Drawing2D.GraphicsPath
            If Not IsNothing(pt) Then LinePath.AddLines(pt)
            PrevLinePathClone()
        End Sub
        '*************************************
        ' Clone
        ' Kopiert das Objekt
        ' Anwendung: Zwischenspeicher, Undo, Picture
        '*************************************
        Public Function Clone(Optional CopySelectState As Boolean = True) As clWireObject
            ' Rebuilds the geometry from the path points into a new instance, so the clone gets
            ' its own paths. The node list is copied into a new list of value-type nodes. Selected
            ' is copied only on request, otherwise it is False.
            Try
                If LinePath Is Nothing Then Return Nothing
                Dim pt As New List(Of PointF)
                For i = 0 To LinePath.PointCount - 1
                    pt.Add(LinePath.PathPoints(i))
                Next
                Dim CloneObject As New clWireObject(pt.ToArray)
                CloneObject.Value = Value
                CloneObject.SignalType = SignalType
                CloneObject.NetID = NetID
                CloneObject.ConnectionError = ConnectionError
                CloneObject.Nodes = New List(Of tNode)(Nodes)
                CloneObject.Selected = If(CopySelectState, Selected, False)
                Return CloneObject
            Catch ex As Exception
                storeException(ex)
            End Try
            Return Nothing
        End Function

        '*************************************
        ' Dispose
        ' Gibt alle ressourcen wieder frei
        '*************************************
        Protected Friend Overridable Sub Dispose()
            Try
                LinePath.Dispose()
                PrevLinePath.Dispose()
                Nodes.Clear()
            Catch ex As Exception
                storeException(ex)
            End Try
        End Sub

        '****************************************************
        ' Löscht alle unnötigen Knotenpunkte
        ' Wenn ich durch Selektieren den Wirepath selbst
        ' aufziehe, bleiben viele intermediate punkte stehen
        ' die eigentlich zu einer geraden führen.
        '****************************************************
        Public Sub Smooth()
            ' Drops each interior point that lines up with both neighbours on one axis. In (0,0)
            ' (0,10) (0,20) (10,20), the point (0,10) shares X with both neighbours and goes,
            ' leaving (0,0) (0,20) (10,20). First and last points stay, and PrevLinePath is
            ' refreshed afterwards. An empty path throws on the first index, and the exception is
            ' caught.
            Try
                Dim Punkte As New List(Of PointF) From {LinePath.PathPoints(0)}
                For i = 1 To LinePath.PathPoints.Count - 2
                    Dim right As Boolean = LinePath.PathPoints(i - 1).X = LinePath.PathPoints(i).X And LinePath.PathPoints(i).X = LinePath.PathPoints(i + 1).X
                    Dim left As Boolean = LinePath.PathPoints(i - 1).Y = LinePath.PathPoints(i).Y And LinePath.PathPoints(i).Y = LinePath.PathPoints(i + 1).Y
                    If Not (left Or right) Then
                        Punkte.Add(LinePath.PathPoints(i))
                    End If
                Next
                '****************************************************
                ' Neuer Line Path
                '****************************************************
                Punkte.Add(LinePath.PathPoints(LinePath.PointCount - 1))
                LinePath.Reset()
                LinePath.AddLines(Punkte.ToArray)
                PrevLinePathClone()
            Catch ex As Exception
                storeException(ex)
            End Try
        End Sub

        '****************************************************
        ' kopiert den akt. Linepath in den Prev-Path
        '****************************************************
        Private Sub PrevLinePathClone()
            ' Replaces PrevLinePath with a new path holding LinePath's figures, so later edits to
            ' LinePath do not reach it.
            Try
                PrevLinePath = New Drawing2D.GraphicsPath
                PrevLinePath.AddPath(LinePath, False)
            Catch ex As Exception
                storeException(ex)
            End Try
        End Sub

        ''' <summary>
        ''' The getter returns the path's points. The setter replaces the geometry, and an empty
        ''' array leaves an empty path; PrevLinePath is not refreshed here.
        ''' </summary>
        Public Property Points As PointF()
            Get
                Return LinePath.PathData.Points
            End Get
            Set(value As PointF())
                LinePath.Reset()
                If value.Count > 0 Then
                    LinePath.AddLines(value)
                End If
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Wire being drawn interactively: start and end nodes, the NetIDs of pins already connected at
    ''' either end, and the corner points, whose last entry is the current end point.
    ''' </summary>
    Public Class clNewWireObject
        Friend StartNode As tNode
        Friend EndNode As tNode
        Friend StartNodeNetID As Integer            'NetID falls Start bereits aus einem Baustein entsteht
        Friend EndNodeNetID As Integer              'NetID falls End bereits an einem Baustein ankonnektiert ist
        Friend Points As New List(Of PointF)

        Public Sub New()
            Clear()
        End Sub

        Friend Sub Clear()
            Points = New List(Of PointF)
        End Sub
        '*************************************************************
        ' Wenn 4 oder mehr Eckpunkte vorhanden sind, dann smoothen
        ' Entstehen zwei Punkte nebeneinander, dann wird ein Punkt
        ' gelöscht
        '*************************************************************
        Friend Sub Smooth()
            Try
                ' Works only with 4 or more points. A duplicate first pair loses one point. Then,
                ' scanning back from the second-to-last point, the first pair of equal neighbours
                ' is removed completely.
                If Points.Count < 4 Then Exit Sub     'minimum 2 Eckpunkte um überflüssige Punkte zu löschen
                'die linken beiden Punkte wenn identisch: Punkt1 löschen
                If Points(0).Equals(Points(1)) Then
                    Points.RemoveAt(0)
                End If
                For j = Points.Count - 2 To 1 Step -1
                    If Points(j).Equals(Points(j - 1)) Then
                        Points.RemoveAt(j)
                        Points.RemoveAt(j - 1)
                        Exit For
                    End If
                Next
                'die mittleren Punkte
                Dim Pen As New Pen(Brushes.Black, 1)
                Dim LP As New Drawing2D.GraphicsPath
                ' If the end point lies on an earlier segment, tested against a 1-pixel pen, every
                ' point between that segment's end and the end point is dropped. With A B C D E
                ' and E on segment A–B (i = 1), RemoveRange(2, 5 - 1 - 2) removes C and D, leaving
                ' A B E.
                For i = 1 To Points.Count - 3    'letzten Punkt nicht bearbeiten, ist der Aktuelle Endpunkt
                    LP.Reset()
                    LP.AddLine(Points(i - 1), Points(i))
                    If LP.IsOutlineVisible(Points(Points.Count - 1), Pen) Then
                        Points.RemoveRange(i + 1, Points.Count - i - 2)
                        Exit For
                    End If
                Next
                LP.Dispose()
                Pen.Dispose()
                Pen.Dispose()
            Catch ex As Exception
                storeException(ex)
            End Try
        End Sub

        Protected Friend Overridable Sub Dispose()
            If Not IsNothing(Points) Then Points.Clear()
        End Sub
    End Class

    ''' <summary>
    ''' Resizable frame with text. BodyPath covers the whole rectangle and SelectPath only its top
    ''' 25 units; both are rebuilt whenever Location or Size is set. w and h change the size without
    ''' rebuilding the paths. Colours are exchanged as rgba strings through Color2Rgba and
    ''' rgba2Color.
    ''' </summary>
    Public Class clTextBoxObject
        '***********
        ' properties
        '***********
        Private Property m_Location As New PointF(0, 0)            'Location
        Private Property m_Size As New SizeF(90, 40)               'Size

        Friend Property BodyPath As Drawing2D.GraphicsPath              'Fläche und Rahmen des Objektes
        Friend Property SelectPath As Drawing2D.GraphicsPath              'Auswahlbereich des Objektes
        Public Property Text As String
        Public Property Selected As Boolean
        Public Property MoveCompsInside As Boolean
        Public Property PrevPos As New PointF(0, 0)
        Public Property PrevSize As New SizeF(90, 40)
        Friend Property ForeColor As Color = Color.White
        Friend Property BackColor As Color = Color.FromArgb(100, Color.Lime)

        Public Property Location As PointF
            Get
                Return (m_Location)
            End Get
            Set(Value As PointF)
                m_Location = Value
                UpdateGraphics()
            End Set
        End Property
        Friend Property Size As SizeF
            Get
                Return (m_Size)
            End Get
            Set(Value As SizeF)
                ' Each side passes through setLimit with 10..10000 before the paths are rebuilt.
                Dim w = Value.Width
                Dim h = Value.Height
                setLimit(w, 10, 10000)
                setLimit(h, 10, 10000)
                m_Size = New SizeF(w, h)
                UpdateGraphics()
            End Set
        End Property

        Public Property w As Integer
            Get
                Return CInt(m_Size.Width)
            End Get
            Set(value As Integer)
                m_Size = New SizeF With {.Width = value, .Height = m_Size.Height}
            End Set
        End Property

        Public Property h As Integer
            Get
                Return CInt(m_Size.Height)
            End Get
            Set(value As Integer)
                m_Size = New SizeF With {.Width = m_Size.Width, .Height = value}
            End Set
        End Property
        Public Property rgbaBackColor As String
            Get
                Return Color2Rgba(BackColor)
            End Get
            Set(value As String)
                BackColor = rgba2Color(value)
            End Set
        End Property
        Public Property rgbaForeColor As String
            Get
                Return Color2Rgba(ForeColor)
            End Get
            Set(value As String)
                ForeColor = rgba2Color(value)
            End Set
        End Property

        Protected Friend Overridable Sub Dispose()
            Try
                BodyPath.Dispose()
                SelectPath.Dispose()
            Catch ex As Exception
                storeException(ex)
            End Try
        End Sub

        Public Sub New(Text As String, Location As PointF, Size As SizeF)
            Try
                ' Location is assigned before Size, and each setter rebuilds the paths; the final
                ' UpdateGraphics repeats this with both in place.
                Me.Location = Location
                PrevPos = Location
                Me.Size = Size
                Me.Text = Text
                UpdateGraphics()
            Catch ex As Exception
                storeException(ex)
            End Try
        End Sub

        Friend Function Clone(Optional CopySelectState As Boolean = True) As clTextBoxObject
            ' The clone is built from the private location and size, then receives selection on
            ' request, the colours and MoveCompsInside. PrevPos and PrevSize are set to the
            ' current geometry.
            Dim CloneObject As New clTextBoxObject(Text, m_Location, m_Size)
            Try
                If CopySelectState Then CloneObject.Selected = Selected
                CloneObject.ForeColor = ForeColor
                CloneObject.BackColor = BackColor
                CloneObject.MoveCompsInside = MoveCompsInside
                CloneObject.Size = Size
                CloneObject.PrevPos = Location
                CloneObject.PrevSize = Size
            Catch ex As Exception
                storeException(ex)
            End Try
            Return CloneObject
        End Function

        Private Sub UpdateGraphics()
            Try
                BodyPath = New Drawing2D.GraphicsPath
                BodyPath.AddRectangle(New RectangleF(m_Location, m_Size))
                SelectPath = New Drawing2D.GraphicsPath
                SelectPath.AddRectangle(New RectangleF(m_Location, New SizeF(m_Size.Width, 25)))

            Catch ex As Exception
                storeException(ex)
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' Free text whose Size is measured from Text and font; StringPath is that measured rectangle
    ''' at Location. Location and every font setter measure again, but assigning Text alone does
    ''' not.
    ''' </summary>
    Public Class clStringObject
        '***************************************************************************************************************************
        Private Property m_Location As New PointF(0, 0)
        Private Property m_Font As New Font("Arial", 20, Drawing.FontStyle.Bold)

        '***********
        ' properties
        '***********
        Friend Property Size As New SizeF(1, 1)         'Für JavaScript
        Friend Property BackColor As Color = Color.FromArgb(80, Color.White)
        Friend Property ForeColor As Color = Color.FromArgb(200, Color.Black)
        Friend Property StringPath As New Drawing2D.GraphicsPath
        Public Property Selected As Boolean
        Public Property Text As String = "Kommentar"
        Public Property PrevPos As New PointF(0, 0)
        Public Property PrevFont As New Font("Arial", 20, Drawing.FontStyle.Bold)
        Public Property w As Integer
            Get
                Return CInt(Size.Width)
            End Get
            Set(value As Integer)
                ' w and h write Size directly without rebuilding StringPath; the next
                ' UpdateGraphics overwrites Size with the measured one.
                Size = New SizeF With {.Width = value, .Height = Size.Height}
            End Set
        End Property

        Public Property h As Integer
            Get
                Return CInt(Size.Height)
            End Get
            Set(value As Integer)
                Size = New SizeF With {.Width = Size.Width, .Height = value}
            End Set
        End Property
        Public Property rgbaBackColor As String
            Get
                Return Color2Rgba(BackColor)
            End Get
            Set(value As String)
                BackColor = rgba2Color(value)
            End Set
        End Property
        Public Property rgbaForeColor As String
            Get
                Return Color2Rgba(ForeColor)
            End Get
            Set(value As String)
                ForeColor = rgba2Color(value)
            End Set
        End Property
        Public Property Location As PointF
            Get
                Return (m_Location)
            End Get
            Set(Value As PointF)
                m_Location = Value
                UpdateGraphics()
            End Set
        End Property
        Friend Property Font As Font
            Get
                Return (m_Font)
            End Get
            Set(Value As Font)
                m_Font = Value
                UpdateGraphics()
            End Set
        End Property
        Public Property FontFamily As String
            Get
                Return m_Font.FontFamily.Name
            End Get
            Set(value As String)
                ' An unknown family name makes the FontFamily constructor throw, and the empty
                ' Catch keeps Arial, so the font falls back to Arial at the current size and
                ' style.
                Dim Family As New System.Drawing.FontFamily("Arial")
                Try
                    Family = New System.Drawing.FontFamily(value)
                Catch
                End Try
                m_Font = New Font(Family, m_Font.Size, m_Font.Style)
                UpdateGraphics()
            End Set
        End Property
        Public Property FontSize As Single
            Get
                Return m_Font.Size
            End Get
            Set(value As Single)
                m_Font = New Font(m_Font.FontFamily, value, m_Font.Style)
                UpdateGraphics()
            End Set
        End Property

        Public Property FontStyle As String
            Get
                Return m_Font.Style.ToString
            End Get
            Set(value As String)
                Dim style As System.Drawing.FontStyle
                ' Style names are parsed regardless of case, including combinations such as "bold,
                ' italic"; a name that cannot be parsed leaves the font unchanged.
                If Not [Enum].TryParse(value, True, style) Then Exit Property
                m_Font = New Font(m_Font.FontFamily, m_Font.Size, style)
                UpdateGraphics()
            End Set
        End Property

        Public Sub New(Text As String, Location As PointF, ForeColor As Color, BackColor As Color)
            Try
                Me.Location = Location
                PrevPos = Location
                Me.Text = Text
                Me.ForeColor = ForeColor
                Me.BackColor = BackColor
                UpdateGraphics()
            Catch ex As Exception
                storeException(ex)
            End Try
        End Sub

        Public Function Clone(Optional CopySelectState As Boolean = True) As clStringObject
            Dim CloneObject As New clStringObject(Me.Text, Me.Location, Me.ForeColor, Me.BackColor)
            Try
                If CopySelectState Then CloneObject.Selected = Selected
                CloneObject.Font = Me.Font
                CloneObject.PrevFont = Me.PrevFont
                CloneObject.PrevPos = Me.Location
                CloneObject.Size = Me.Size
            Catch ex As Exception
                storeException(ex)
            End Try
            Return CloneObject
        End Function

        Protected Friend Overridable Sub Dispose()
            If Not IsNothing(StringPath) Then StringPath.Dispose()
        End Sub

        Private Sub UpdateGraphics()
            Try
                ' A 1 × 1 bitmap supplies the Graphics needed for MeasureString; StringPath is
                ' then rebuilt from Location and the measured size.
                Dim bmp As New Bitmap(1, 1)
                Dim gr As Graphics = Graphics.FromImage(bmp)
                Size = gr.MeasureString(Text, m_Font)
                StringPath = New Drawing2D.GraphicsPath
                StringPath.AddRectangle(New RectangleF(m_Location, Size))
                bmp.Dispose()
                gr.Dispose()
            Catch ex As Exception
                storeException(ex)
            End Try
        End Sub
    End Class

    Public Enum eAlignment
        Left
        Top
        Right
        Bottom
    End Enum

    ''' <summary>
    ''' Block types; Execute, UpdateGraphics and getInputCountLimit branch on these names. The five
    ''' types between Signal_Out and _None have no case in Execute and take the default branches of
    ''' UpdateGraphics and getInputCountLimit.
    ''' </summary>
    Public Enum eCompType
        Wert
        Sensor
        Kontakt
        Zeit
        Signal_In
        Taster
        Und
        Oder
        XOder
        Addier
        DIF
        OP
        Zähler
        ZeitZähler
        ZeitZählerAna
        AnaZähler
        AnaSwitch
        AnaControl
        Merker
        Multiplexer
        Flip
        TFlip
        Nicht
        FS
        Neg
        Verz
        Impuls
        PWM
        P_Regler
        I_Regler
        D_Regler
        SMT
        Aktor
        Motor
        Macro
        Meldung
        Signal_Out
        Potentiometer
        CompGate
        CompGate_D
        Regler
        GardenaSmartSystem
        _None   'Muss immer das Letzte sein
    End Enum

    Public Enum eDrawDir            'Für die Spiegelung
        X
        Y
    End Enum

    ''' <summary>
    ''' Role of a pin; setPinValue writes only to pins marked Inport.
    ''' </summary>
    Public Enum eIOType
        Inport
        Outport
    End Enum


    ''' <summary>
    ''' Kinds of schematic object, one for each element list of a sheet, plus None.
    ''' </summary>
    Public Enum eObjectType
        None
        Component
        Wire
        TextBox
        StringObject
    End Enum

    Public Enum ePushCompMode
        None
        Walkaround   'von Bausteinen die anstehen umfahren
        Push         'vor dem Baustein herschieben
        Springback   'beim Push, wenn ende der Verbindung den Baustein kaum verlassen kann
    End Enum

    Public Enum eSchTools
        tsAddSheet
        tsDeleteSheet
        tsSave
        tsImport
        tsExport
        tsPrinter
        tsImage
        tsUndo
        tsRedo
        tsCut
        tsCopy
        tsPaste
        tsDelete
        tsMirror                '1.2< Property.Mirror
        tsProperties            '1.2< Property.PropertiesToolStripMenuItem
        tsSwitch
        tsEnabled
        tsShowID
        tsPushMode          '2.0< Insert Walkaround
        tsZoomFrame         '2.0< ZoomFrame
        tsZoomIn
        tsZoomOut
        tsZoomAll
        tsAlignLeft         '2.0< Horizontal links ausrichten
        tsAlignRight 'rechts
        tsAlignTop 'oben
        tsAlignBottom 'unten
        None
    End Enum

End Module
