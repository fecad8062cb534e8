''' <summary>
''' Price per kWh for HT and NT. Both default to zero, so costs stay zero until prices are set.
''' </summary>
Public Class clPowerTarif
    Public Property HT As Single = 0
    Public Property NT As Single = 0
End Class

''' <summary>
''' Integrates power readings into kWh and cost totals per day, week, month and year, splitting
''' elapsed time between HT and NT.
''' </summary>
Partial Public Class clPower

    Private Property m_LastReadTime As Date
    Private Property m_Wert As Single
    Private Property m_Sensor As String
    Private Property m_nowReadTime As Date
    Private Property m_Tarif As ePowerTarif

    ' power counters, can be reset when overflow
    Public Property CounterDay As Single
    Public Property CounterWeek As Single
    Public Property CounterMonth As Single
    Public Property CounterYear As Single

    ' cost counters, based on counter and pricing
    Public Property CostDay As Single
    Public Property CostWeek As Single
    Public Property CostMonth As Single
    Public Property CostYear As Single

    Public ReadOnly Property hasSensor As Boolean
        Get
            ' An empty string and the placeholder "---" both mean no sensor.
            Return (Not String.IsNullOrEmpty(m_Sensor) AndAlso m_Sensor <> "---")
        End Get
    End Property

    Public Property Sensor As String
        Get
            Return m_Sensor
        End Get
        Set(value As String)
            If value = "" Then
                m_Sensor = "---"
            Else
                m_Sensor = value
            End If

            ' store the tarif to be used for counter increasing
            ' direct to spare a lot of searches in sensors list during intensive counting
            Dim s As clDalmeRex_Sensor = modTools.getSensor(m_Sensor)
            ' If the sensor is not found, the previously stored tarif is kept.
            If s IsNot Nothing Then m_Tarif = s.Tarif
        End Set
    End Property

    Public Property Wert As Single
        Get
            Return m_Wert
        End Get
        Set(value As Single)
            ' The previously stored power is applied over the time since the last reading, and
            ' only then replaced by the new value. Example: 2000 W held for 30 minutes adds 2 kW x
            ' 0.5 h = 1 kWh.
            Try
                ' increase counters ...
                m_nowReadTime = DateTime.Now

                ' get time span since last counter
                Dim ts As TimeSpan = (m_nowReadTime - m_LastReadTime)
                Dim elapsedseconds As Double = ts.TotalSeconds

                ' in W
                Dim Watts = m_Wert

                ' in kW
                Dim KiloWatts = Watts / 1000

                ' ignore time spans that are zero or negative
                If elapsedseconds > 0 Then
                    ' calculate the HT and NT portion of the elapsed time
                    Dim Durations As (DurationHT As TimeSpan, DurationNT As TimeSpan) = CalculateTarifDurations(m_LastReadTime, m_nowReadTime)

                    ' calculate KwH for HT and NT
                    Dim KwHDurationHT As Single = KiloWatts * CSng(Durations.DurationHT.TotalHours)
                    Dim KwHDurationNT As Single = KiloWatts * CSng(Durations.DurationNT.TotalHours)

                    ' calc costs
                    Dim CostDurationHT As Single = KwHDurationHT * KiloWattHourPrice(m_Tarif).HT
                    ' Example: 1 kWh in HT at a price of 0.30 costs 0.30.
                    Dim CostDurationNT As Single = KwHDurationNT * KiloWattHourPrice(m_Tarif).NT

                    ' calc the total cost
                    Dim CostDuration As Single = CostDurationHT + CostDurationNT
                    Dim KwhTotal As Single = KwHDurationHT + KwHDurationNT

                    ' add to the counter sums
                    CounterDay += KwhTotal
                    CounterWeek += KwhTotal
                    CounterMonth += KwhTotal
                    CounterYear += KwhTotal
                    CostDay += CostDuration
                    CostWeek += CostDuration
                    CostMonth += CostDuration
                    CostYear += CostDuration
                End If

                ' store values for next iteration of counting
                m_LastReadTime = m_nowReadTime
                ' Time and value move on even when no energy was added, so the next reading
                ' measures from now.
                m_Wert = value
            Catch ex As Exception
                ' An exception before this point leaves the timestamp and the stored value
                ' unchanged.
                storeException(ex, Nothing)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The first reading multiplies a stored power of zero, so it adds nothing.
    ''' </summary>
    Public Sub New()
        ' resets
        m_LastReadTime = Now
    End Sub

    ''' <summary>
    ''' Called just after midnight. Day totals always reset; week, month and year totals reset when
    ''' the new day is a Monday, the 1st of a month or 1 January.
    ''' </summary>
    Public Sub DayChanged()
        Try
            Dim Heute As Date = Now
            ' a new day started, reset the day counter
            CounterDay = 0
            CostDay = 0

            ' a new week started, reset the week counter
            If Heute.DayOfWeek = DayOfWeek.Monday Then
                CounterWeek = 0
                CostWeek = 0
            End If

            ' a new month started, reset the month counter
            If Heute.Day = 1 Then
                CounterMonth = 0
                CostMonth = 0
            End If

            ' a new year started, reset the year counter
            If Heute.DayOfYear = 1 Then
                CounterYear = 0
                CostYear = 0
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' HT runs Monday to Friday 06:00 to 22:00 and Saturday 06:00 to 13:00. Sundays, and any time
    ''' while Feiertag is set, are NT.
    ''' </summary>
    Private Function isHtTarifZone(ByVal checkTime As DateTime) As Boolean
        Try
            If (Feiertag OrElse checkTime.DayOfWeek = DayOfWeek.Sunday) Then Return False

            Dim weekDay As DayOfWeek = checkTime.DayOfWeek
            Dim timeOfDay As TimeSpan = checkTime.TimeOfDay

            Dim startTime As New TimeSpan(6, 0, 0)
            Dim endTimeWeekdays As New TimeSpan(22, 0, 0)
            Dim endTimeSaturday As New TimeSpan(13, 0, 0)

            ' Monday to friday, starting 6AM. end 10PM
            If weekDay >= DayOfWeek.Monday AndAlso weekDay <= DayOfWeek.Friday Then
                ' End times are exclusive, so 22:00 itself is already NT.
                If timeOfDay >= startTime AndAlso timeOfDay < endTimeWeekdays Then Return True
                Return False
            End If

            ' on saturday, starting at 6 AM, until 1 PM
            If weekDay = DayOfWeek.Saturday Then
                If timeOfDay >= startTime AndAlso timeOfDay < endTimeSaturday Then Return True
                Return False
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        ' Reached only after an exception, because every weekday returns above. A failed check
        ' counts as HT.
        Return True
    End Function

    ''' <summary>
    ''' Walks the span in one-minute steps from its start and classifies each step by the tarif at
    ''' the step's start. The last step is cut at the end. Example: 21:59:30 to 22:01 gives 60 s HT
    ''' and 30 s NT. A long gap between readings means one step per minute.
    ''' </summary>
    Private Function CalculateTarifDurations(ByVal StartDateTime As DateTime, ByVal EndDateTime As DateTime) As (DurationHT As TimeSpan, DurationNT As TimeSpan)
        Dim DateTimeIterate As DateTime = StartDateTime
        Dim DurationHT As TimeSpan = TimeSpan.Zero
        Dim DurationNT As TimeSpan = TimeSpan.Zero
        Try
            ' An empty or reversed span gives zero for both.
            If StartDateTime >= EndDateTime Then Return (DurationHT, DurationNT)

            Dim InZone As Boolean

            While DateTimeIterate < EndDateTime
                Dim nextMinute As DateTime = DateTimeIterate.AddMinutes(1)
                If nextMinute > EndDateTime Then nextMinute = EndDateTime

                Dim intervalDuration As TimeSpan = nextMinute - DateTimeIterate
                InZone = isHtTarifZone(DateTimeIterate)

                If InZone Then
                    DurationHT = DurationHT.Add(intervalDuration)
                Else
                    DurationNT = DurationNT.Add(intervalDuration)
                End If

                DateTimeIterate = nextMinute
            End While

        Catch ex As Exception
            ' After an error, the durations gathered so far are returned.
            storeException(ex, Nothing)
        End Try

        Return (DurationHT, DurationNT)
    End Function

    ''' <summary>
    ''' Also clears the stored power, so the next reading adds no energy. The last read time is
    ''' kept.
    ''' </summary>
    Public Sub resetAllCounters()
        m_Wert = 0
        CounterDay = 0
        CounterWeek = 0
        CounterMonth = 0
        CounterYear = 0
        CostDay = 0
        CostWeek = 0
        CostMonth = 0
        CostYear = 0
    End Sub

    ''' <summary>
    ''' Fills costs that are still zero from the kWh totals at the mean of the HT and NT prices.
    ''' Example: HT 0.30 and NT 0.20 give 0.25 per kWh.
    ''' </summary>
    Public Sub Average()
        Try
            ' Without a tarif there is no price, so costs stay as they are.
            If m_Tarif = ePowerTarif.none Then Return

            ' calculate the average price of day HT and night NT
            Dim PriceAverage As Single = (KiloWattHourPrice(m_Tarif).HT + KiloWattHourPrice(m_Tarif).NT) / 2

            ' overwrite all counters which are 0 with the
            ' average costs
            If CostDay = 0 Then CostDay = CounterDay * PriceAverage
            If CostWeek = 0 Then CostWeek = CounterWeek * PriceAverage
            If CostMonth = 0 Then CostMonth = CounterMonth * PriceAverage
            If CostYear = 0 Then CostYear = CounterYear * PriceAverage
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

End Class
