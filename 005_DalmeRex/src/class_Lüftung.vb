' Holds the ventilation state (switch, day and night output levels, open-window threshold, boost
' airing) and turns it into one value for the ventilation actor. The setters for the switch, the
' levels, day/night, open windows, the threshold and boost all end in setLuftLeistung. That method
' picks the output by priority: enough open windows force 0, an active boost forces 100, and
' otherwise the level for the current period is used. A one-minute timer counts boost minutes and
' switches boost off when the configured time is reached. Sensor feedback updates the two air
' temperatures, open forms are refreshed along the way, and errors go to storeException instead of
' propagating.
#Region "Klimatechnik"

Public Class class_Lüftung


    Public Property LuftFensterAusMin As Integer
    Public Property LuftFensterAusMax As Integer

    Public Property StossLuftTimeMin As Integer
    Public Property StossLuftTimeMax As Integer

    Private Property m_OnOff As Boolean
    Private Property m_DayTime As Boolean

    ''' <summary>
    ''' Stored and handed out as is; nothing in this class switches the ventilation from these time
    ''' programs.
    ''' </summary>
    Private Property m_TimeProgs As New List(Of clTimeProgItemTimes)

    ''' <summary>
    ''' Mirrors m_LeistungTag or m_LeistungNacht, depending on m_DayTime.
    ''' </summary>
    Private Property m_currentLeistung As Integer
    Private Property m_StossLuftOnOff As Boolean
    Private Property m_StossLuftTime As Integer
    ''' <summary>
    ''' Minutes elapsed in the current boost; every call to setStossLuftOnOff resets it to 0.
    ''' </summary>
    Private Property m_StossLuftCounter As Integer

    Private Property m_LeistungTag As Integer
    Private Property m_LeistungNacht As Integer
    Private Property m_FensterAus As Integer

    Private Property m_offeneFenster As Integer

    ''' <summary>
    ''' Kept as text and parsed back by the getters, so an unset temperature reads as 0.0.
    ''' </summary>
    Private Property m_TempLuftIn As String = "0.0"
    Private Property m_TempLuftOut As String = "0.0"

    Private WithEvents m_Timer As New Timer

    Public Sub New()
        ' Each Tick stands for one minute of boost. The timer stays stopped until
        ' setStossLuftOnOff enables it.
        m_Timer.Interval = 60000 'eine Minute
        m_Timer.Stop()
    End Sub

    Private Sub m_Timer_Tick(sender As Object, e As EventArgs) Handles m_Timer.Tick

        ' Counted before the remaining time is shown. With StossLuftTime 10, the first tick shows
        ' 9min, and the tenth tick reaches 10 and ends the boost.
        m_StossLuftCounter += 1
        Try
            If public_frmLüftung IsNot Nothing Then
                Dim rest As String = (m_StossLuftTime - m_StossLuftCounter).ToString
                public_frmLüftung.csOnOff_StossLuft.TextLabel = String.Format("Stosslüften ({0}min)", rest)

            End If

            ' Using >= also ends the boost on the first tick when the time is 0 or negative.
            If m_StossLuftCounter >= m_StossLuftTime Then
                setStossLuftOnOff(False)
            End If
        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    Private Sub setLuftLeistung()

        ' During boot nothing is sent or shown; the stored state takes effect on the next call
        ' after boot.
        If SystemBoot Then Exit Sub

        Try
            Dim Aktor As clDalmeRex_Aktor = getAktor(eAktorFunktion.Ventilation)
            If Aktor IsNot Nothing Then
                ' Windows are checked first. With FensterAus 2 and two windows open, the actor
                ' gets 0 even while boost is active.
                If m_offeneFenster >= m_FensterAus Then
                    Aktor.setValue(m_OnOff, 0)
                    ' These early returns skip the form refresh below, so the forms keep their
                    ' previous values in these two cases.
                    Return
                End If
                If m_StossLuftOnOff Then
                    Aktor.setValue(m_OnOff, 100)
                    Return
                End If
                ' Also re-syncs m_currentLeistung with the active period before sending it.
                If m_DayTime Then
                    m_currentLeistung = m_LeistungTag
                Else
                    m_currentLeistung = m_LeistungNacht
                End If
                Aktor.setValue(m_OnOff, m_currentLeistung)
            End If

            If public_frmLüftung IsNot Nothing Then
                public_frmLüftung.csOnOff_Luft.Value = m_OnOff
                public_frmLüftung.csOnOff_StossLuft.Value = m_StossLuftOnOff
                public_frmLüftung.csUpDown_LuftFensterAus.Value = m_FensterAus
                ' Only the control for the active period is written; the other one keeps its
                ' value.
                If m_DayTime Then
                    public_frmLüftung.csUpDown_LuftLeistungTag.Value = m_LeistungTag
                Else
                    public_frmLüftung.csUpDown_LuftLeistungNacht.Value = m_LeistungNacht
                End If
            End If
            If public_frmInfo IsNot Nothing Then
                public_frmInfo.csShowLimitLuft.State = m_OnOff
                If m_DayTime Then
                    public_frmInfo.csShowLimitLuft.Value = m_LeistungTag
                Else
                    public_frmInfo.csShowLimitLuft.Value = m_LeistungNacht
                End If
            End If
        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    Public Property offeneFenster As Integer
        Get
            Return m_offeneFenster
        End Get
        Set(value As Integer)
            Try
                ' Only a real change triggers a new actor value.
                If m_offeneFenster <> value Then
                    m_offeneFenster = value
                    setLuftLeistung()
                End If
            Catch ex As Exception
                storeException(ex)
            End Try
        End Set
    End Property

    Public Sub setTimeProgs(value As List(Of clTimeProgItemTimes), Optional updTimeControl As Boolean = True)
        Try
            ' Keeps the caller's list reference, so later changes to that list show up here.
            m_TimeProgs = value
            ' With updTimeControl False the list is stored without being written back into the
            ' form's time-program control.
            If public_frmLüftung IsNot Nothing And updTimeControl = True Then
                public_frmLüftung.csTimeProgLuft.TimeProgs = m_TimeProgs
            End If

        Catch ex As Exception
            storeException(ex)

        End Try
    End Sub
    Public ReadOnly Property TimeProgs As List(Of clTimeProgItemTimes)
        Get
            Return m_TimeProgs
        End Get
    End Property

    Public Sub setCurrentLeistung(value As Integer)
        Try
            ' An unchanged value returns at once without touching the stored levels.
            If m_currentLeistung <> value Then
                m_currentLeistung = value
                ' The new value is written into the level of the current period, so it still
                ' applies after the next day/night switch.
                If m_DayTime Then
                    m_LeistungTag = value
                Else
                    m_LeistungNacht = value
                End If
                setLuftLeistung()
            End If
        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub
    Public ReadOnly Property currentLeistung As Integer
        Get
            Return m_currentLeistung
        End Get
    End Property


    Public Sub setOnOff(value As Boolean)

        Try
            m_OnOff = value
            setLuftLeistung()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Public ReadOnly Property OnOff As Boolean
        Get
            Return m_OnOff
        End Get

    End Property

    Public Sub setDayTime(value As Boolean)
        Try
            m_DayTime = value
            ' Switching the period reloads the current output from the stored level of the new
            ' period.
            If m_DayTime Then
                m_currentLeistung = m_LeistungTag
            Else
                m_currentLeistung = m_LeistungNacht
            End If
            If public_frmInfo IsNot Nothing Then public_frmInfo.csShowLimitLuft.Value = m_currentLeistung
            If public_frmLüftung IsNot Nothing Then
                Dim UpColor As Color
                Dim NightColor As Color
                ' The control of the active period is colored red and the other black.
                If DayTime = True Then
                    UpColor = Color.Red
                    NightColor = Color.Black
                Else
                    UpColor = Color.Black
                    NightColor = Color.Red
                End If

                public_frmLüftung.csUpDown_LuftLeistungTag.ForeColor = UpColor
                public_frmLüftung.csUpDown_LuftLeistungNacht.ForeColor = NightColor
            End If
            setLuftLeistung()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Public ReadOnly Property DayTime As Boolean
        Get
            Return m_DayTime
        End Get
    End Property

    Public Property LeistungTag As Integer
        Get
            Return m_LeistungTag
        End Get
        Set(value As Integer)
            Try
                m_LeistungTag = value
                ' setCurrentLeistung already calls setLuftLeistung when the value differs. The
                ' call below still runs, so the actor is always updated, even at night or when the
                ' value is unchanged.
                If m_DayTime = True Then setCurrentLeistung(value)
                setLuftLeistung()
            Catch ex As Exception
                storeException(ex)
            End Try
        End Set
    End Property

    Public Property LeistungNacht As Integer
        Get
            Return m_LeistungNacht
        End Get
        Set(value As Integer)
            Try
                m_LeistungNacht = value
                ' Same pattern as LeistungTag, applied to the night period.
                If m_DayTime = False Then setCurrentLeistung(value)
                setLuftLeistung()
            Catch ex As Exception
                storeException(ex)
            End Try
        End Set
    End Property

    Public Sub setStossLuftOnOff(onOff As Boolean)
        Try
            m_StossLuftOnOff = onOff
            ' Stopping and resetting before re-enabling means a repeated switch-on starts a fresh
            ' count rather than continuing the old one.
            m_Timer.Stop()
            m_StossLuftCounter = 0
            m_Timer.Enabled = m_StossLuftOnOff

            If public_frmLüftung IsNot Nothing Then
                If m_StossLuftOnOff = True Then
                    ' The label first shows the full time; each Tick then replaces it with the
                    ' remaining minutes.
                    public_frmLüftung.csOnOff_StossLuft.TextLabel = String.Format("Stosslüften ({0})", Format(m_StossLuftTime, "0min"))
                    public_frmLüftung.csUpDown_StossLuftTime.ForeColor = Color.Red
                Else
                    public_frmLüftung.csOnOff_StossLuft.TextLabel = "Stosslüften"
                    public_frmLüftung.csUpDown_StossLuftTime.ForeColor = Color.Black
                End If
            End If

            setLuftLeistung()
        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    Public ReadOnly Property StossLuftOnOff As Boolean
        Get
            Return m_StossLuftOnOff
        End Get

    End Property

    ''' <summary>
    ''' Neither restarts the timer nor recomputes the output; a running boost compares against the
    ''' new time at its next tick.
    ''' </summary>
    Public Sub setStossLuftTime(value As Integer)
        Try
            m_StossLuftTime = value
            If public_frmLüftung IsNot Nothing Then
                public_frmLüftung.csUpDown_StossLuftTime.Value = m_StossLuftTime
            End If

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Public ReadOnly Property StossLuftTime As Integer
        Get
            Return m_StossLuftTime
        End Get
    End Property

    Public Property FensterAus As Integer

        Get
            Return m_FensterAus
        End Get
        Set(value As Integer)
            Try
                ' Stored without a change check, so setting the same threshold still resends the
                ' output.
                m_FensterAus = value
                setLuftLeistung()
            Catch ex As Exception
                storeException(ex)
            End Try
        End Set
    End Property

    Public Property TempLuftOut As Single
        Get
            Return Single.Parse(m_TempLuftOut)
        End Get
        Set(value As Single)
            Try
                m_TempLuftOut = value.ToString
                If public_frmLüftung IsNot Nothing Then
                    ' The sign is always shown with one decimal, and a decimal comma becomes a
                    ' dot. For example, 21.46 is shown as "+21.5°".
                    Dim s As String = Replace(Format(value, "+0.0;-0.0"), ",", ".")
                    public_frmLüftung.Lab_TempLuftOut.Text = s & "°"
                End If
            Catch ex As Exception
                storeException(ex)
            End Try
        End Set
    End Property

    Public Property TempLuftIn As Single
        Get
            Return Single.Parse(m_TempLuftIn)
        End Get
        Set(value As Single)
            Try
                m_TempLuftIn = value.ToString
                If public_frmLüftung IsNot Nothing Then
                    Dim s As String = Replace(Format(value, "+0.0;-0.0"), ",", ".")
                    public_frmLüftung.Lab_TempLuftIn.Text = s & "°"
                End If
            Catch ex As Exception
                storeException(ex)
            End Try
        End Set
    End Property

    Friend Function getTimeProgsAsString() As String
        Return TimeProgsListToString(TimeProgs)
    End Function

    Friend Sub setSensorFeedBack(sensor As clDalmeRex_Sensor)
        Try
            ' Any other sensor function is ignored.
            Select Case sensor.Funktion
                Case eSensorFunktion.TempLuftIn
                    TempLuftIn = sensor.Value
                Case eSensorFunktion.TempLuftOut
                    TempLuftOut = sensor.Value

            End Select
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Friend Function getSensorUsage(sensor As clDalmeRex_Sensor) As List(Of clReferenzObject)
        Dim l As New List(Of clReferenzObject)
        Try
            ' Adds one reference for every entry in LuftSensors that equals the sensor's function.
            For Each sf As eSensorFunktion In LuftSensors
                If sensor.Funktion = sf Then
                    l.Add(New clReferenzObject With {.Name = sensor.Name, .ObjTyp = eReferenzObjTyp.Lüftung, .Source = sensor, .Sensor = sensor.Name, .Usage = "Lüftung"})

                End If
            Next

        Catch ex As Exception
            storeException(ex)
        End Try

        Return l
    End Function

    ''' <summary>
    ''' Returns an empty list for any actor.
    ''' </summary>
    Friend Function getAktorUsage(aktor As clDalmeRex_Aktor) As List(Of clReferenzObject)
        Dim l As New List(Of clReferenzObject)
        Try
        Catch ex As Exception
            storeException(ex)
        End Try
        Return l
    End Function

    ''' <summary>
    ''' Exhaust (Abluft) and supply (Zuluft) air temperature as the web pages read it.
    ''' </summary>
    Public ReadOnly Property TempAbLuft(Web As Boolean) As Single
        Get
            ' The Web flag is not read; the value is the same as TempLuftOut.
            Return TempLuftOut
        End Get
    End Property

    Public ReadOnly Property TempZuLuft(Web As Boolean) As Single
        Get
            Return TempLuftIn
        End Get
    End Property

    ''' <summary>
    ''' Readers of the web pages pass True; they get the same values as the plain properties.
    ''' </summary>
    Public ReadOnly Property LeistungTag(Web As Boolean) As Integer
        Get
            Return LeistungTag
        End Get
    End Property

    Public ReadOnly Property LeistungNacht(Web As Boolean) As Integer
        Get
            Return LeistungNacht
        End Get
    End Property

    Public ReadOnly Property FensterAus(Web As Boolean) As Integer
        Get
            Return FensterAus
        End Get
    End Property

    Public ReadOnly Property StossLuftTime(Web As Boolean) As Integer
        Get
            Return StossLuftTime
        End Get
    End Property

    Public ReadOnly Property OnOff(Web As Boolean) As Boolean
        Get
            Return OnOff
        End Get
    End Property

    Public ReadOnly Property StossLuftOnOff(Web As Boolean) As Boolean
        Get
            Return StossLuftOnOff
        End Get
    End Property

End Class
#End Region
