' Stand-in for the holiday service DalmeRex asks for public holidays, school holidays and the
' subdivisions of a country (OpenHolidays JSON shapes). The calendar is computed: the German public
' holidays (nationwide and per federal state, Easter by the Gregorian rule) and a school-holiday plan
' per federal state spread over the year, plus extra entries given on the command line.
Imports System.Globalization
Imports Newtonsoft.Json.Linq

Public Class HolidayModel
    Public Class Entry
        Public StartDate, EndDate As Date
        Public Type, Name As String
        ''' <summary>
        ''' Subdivision codes such as "DE-BY"; empty: nationwide.
        ''' </summary>
        Public Codes As String()

        Public Sub New(startDate As Date, endDate As Date, type As String, name As String, codes As String)
            Me.StartDate = startDate.Date : Me.EndDate = endDate.Date : Me.Type = type : Me.Name = name
            Me.Codes = codes.Split({" "c, ";"c}, StringSplitOptions.RemoveEmptyEntries)
        End Sub
    End Class

    Public Shared ReadOnly States As String(,) = {
        {"BW", "Baden-Württemberg", "Baden-Wurttemberg"}, {"BY", "Bayern", "Bavaria"}, {"BE", "Berlin", "Berlin"},
        {"BB", "Brandenburg", "Brandenburg"}, {"HB", "Bremen", "Bremen"}, {"HH", "Hamburg", "Hamburg"},
        {"HE", "Hessen", "Hesse"}, {"MV", "Mecklenburg-Vorpommern", "Mecklenburg-Western Pomerania"},
        {"NI", "Niedersachsen", "Lower Saxony"}, {"NW", "Nordrhein-Westfalen", "North Rhine-Westphalia"},
        {"RP", "Rheinland-Pfalz", "Rhineland-Palatinate"}, {"SL", "Saarland", "Saarland"}, {"SN", "Sachsen", "Saxony"},
        {"ST", "Sachsen-Anhalt", "Saxony-Anhalt"}, {"SH", "Schleswig-Holstein", "Schleswig-Holstein"}, {"TH", "Thüringen", "Thuringia"}}

    ''' <summary>
    ''' Entries added from outside (command line or test).
    ''' </summary>
    Public ReadOnly Property Extra As New List(Of Entry)

    Private Shared Function names(text As String) As JArray
        Return New JArray(New JObject From {{"language", "DE"}, {"text", text}})
    End Function

    Public Function Subdivisions(country As String) As JArray
        Dim list As New JArray
        ' Any country but DE gets an empty array in this stub, whereas the OpenHolidays service
        ' lists the subdivisions of every country it covers.
        If country.ToUpper <> "DE" Then Return list
        For i As Integer = 0 To States.GetUpperBound(0)
            list.Add(New JObject From {
                {"code", "DE-" & States(i, 0)}, {"isoCode", "DE-" & States(i, 0)}, {"shortName", States(i, 0)},
                {"category", names("Bundesland")},
                {"name", New JArray(New JObject From {{"language", "DE"}, {"text", States(i, 1)}}, New JObject From {{"language", "EN"}, {"text", States(i, 2)}})},
                {"officialLanguages", New JArray("DE")}})
        Next
        Return list
    End Function

    Public Shared Function Easter(year As Integer) As Date
        Dim a = year Mod 19, b = year \ 100, c = year Mod 100, d = b \ 4, e = b Mod 4
        Dim f = (b + 8) \ 25, g = (b - f + 1) \ 3, h = (19 * a + b - d - g + 15) Mod 30
        Dim i = c \ 4, k = c Mod 4, l = (32 + 2 * e + 2 * i - h - k) Mod 7, m = (a + 11 * h + 22 * l) \ 451
        Dim month = (h + l - 7 * m + 114) \ 31, day = ((h + l - 7 * m + 114) Mod 31) + 1
        Return New Date(year, month, day)
    End Function

    Public Shared Function PublicHolidays(year As Integer) As List(Of Entry)
        Dim e As Date = Easter(year)
        Dim p = Function(d As Date, name As String, codes As String) New Entry(d, d, "Public", name, codes)
        Dim bussTag As Date = New Date(year, 11, 22)
        While bussTag.DayOfWeek <> DayOfWeek.Wednesday
            bussTag = bussTag.AddDays(-1)
        End While
        Return New List(Of Entry) From {
            p(New Date(year, 1, 1), "Neujahr", ""),
            p(New Date(year, 1, 6), "Heilige Drei Könige", "DE-BW DE-BY DE-ST"),
            p(New Date(year, 3, 8), "Internationaler Frauentag", "DE-BE DE-MV"),
            p(e.AddDays(-2), "Karfreitag", ""),
            p(e.AddDays(1), "Ostermontag", ""),
            p(New Date(year, 5, 1), "Tag der Arbeit", ""),
            p(e.AddDays(39), "Christi Himmelfahrt", ""),
            p(e.AddDays(50), "Pfingstmontag", ""),
            p(e.AddDays(60), "Fronleichnam", "DE-BW DE-BY DE-HE DE-NW DE-RP DE-SL"),
            p(New Date(year, 8, 15), "Mariä Himmelfahrt", "DE-SL"),
            p(New Date(year, 9, 20), "Weltkindertag", "DE-TH"),
            p(New Date(year, 10, 3), "Tag der Deutschen Einheit", ""),
            p(New Date(year, 10, 31), "Reformationstag", "DE-BB DE-HB DE-HH DE-MV DE-NI DE-SN DE-ST DE-SH DE-TH"),
            p(New Date(year, 11, 1), "Allerheiligen", "DE-BW DE-BY DE-NW DE-RP DE-SL"),
            p(bussTag, "Buß- und Bettag", "DE-SN"),
            p(New Date(year, 12, 25), "1. Weihnachtstag", ""),
            p(New Date(year, 12, 26), "2. Weihnachtstag", "")}
    End Function

    ''' <summary>
    ''' Each state gets Christmas, Easter, summer and autumn holidays; summer and autumn move by state.
    ''' </summary>
    Public Shared Function SchoolHolidays(year As Integer) As List(Of Entry)
        ' The periods follow a fixed pattern based on Easter and each state's row index in States,
        ' not the plans the service publishes. For example, for BY (k = 1) summer starts (5 Mod 6)
        ' * 7 = 35 days after 22 June, on 27 July, and lasts 42 days.
        Dim list As New List(Of Entry)
        Dim e As Date = Easter(year)
        For k As Integer = 0 To States.GetUpperBound(0)
            Dim code As String = "DE-" & States(k, 0)
            list.Add(New Entry(New Date(year - 1, 12, 23), New Date(year, 1, 5), "School", "Weihnachtsferien", code))
            list.Add(New Entry(e.AddDays(-6), e.AddDays(7), "School", "Osterferien", code))
            If States(k, 0) = "BY" OrElse States(k, 0) = "BW" Then list.Add(New Entry(e.AddDays(50), e.AddDays(54), "School", "Pfingstferien", code))
            Dim summer As Date = New Date(year, 6, 22).AddDays(((k * 5) Mod 6) * 7)
            list.Add(New Entry(summer, summer.AddDays(41), "School", "Sommerferien", code))
            Dim autumn As Date = New Date(year, 10, 1).AddDays(((k * 3) Mod 4) * 7)
            list.Add(New Entry(autumn, autumn.AddDays(11), "School", "Herbstferien", code))
            list.Add(New Entry(New Date(year, 12, 23), New Date(year + 1, 1, 5), "School", "Weihnachtsferien", code))
        Next
        Return list
    End Function

    ''' <summary>
    ''' Entries of the kind ("Public"/"School") that overlap the range; with a subdivision code only the
    ''' nationwide ones and those of that subdivision.
    ''' </summary>
    Public Function List(kind As String, subdivision As String, fromDate As Date, toDate As Date) As JArray
        Dim all As New List(Of Entry)
        For y As Integer = fromDate.Year To toDate.Year
            all.AddRange(If(kind = "Public", PublicHolidays(y), SchoolHolidays(y)))
        Next
        all.AddRange(Extra.Where(Function(x) x.Type = kind))
        Dim result As New JArray
        Dim c = CultureInfo.InvariantCulture
        Dim seen As New HashSet(Of String)
        For Each x In all.OrderBy(Function(h) h.StartDate)
            If x.EndDate < fromDate OrElse x.StartDate > toDate Then Continue For
            If subdivision <> "" AndAlso x.Codes.Length > 0 AndAlso Not x.Codes.Contains(subdivision) Then Continue For
            Dim id As String = $"{x.Name}|{x.StartDate:yyyyMMdd}|{String.Join(" ", x.Codes)}"
            If Not seen.Add(id) Then Continue For
            ' Each name carries only a German text here, while the service answers with texts in
            ' several languages or in the one asked for.
            Dim j As New JObject From {
                {"id", Guid.NewGuid.ToString}, {"startDate", x.StartDate.ToString("yyyy-MM-dd", c)}, {"endDate", x.EndDate.ToString("yyyy-MM-dd", c)},
                {"type", x.Type}, {"name", names(x.Name)}, {"nationwide", x.Codes.Length = 0}}
            If x.Codes.Length > 0 Then
                j("subdivisions") = New JArray(x.Codes.Select(Function(cd) New JObject From {{"code", cd}, {"shortName", cd.Substring(cd.IndexOf("-"c) + 1)}}))
            End If
            result.Add(j)
        Next
        Return result
    End Function
End Class
