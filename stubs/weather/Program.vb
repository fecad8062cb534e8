' Stand-in for the internet services DalmeRex's weather screen (csWetter), location page
' (csOptionLocation, modInternet.GetCityFromCoordinatesAsync) and holiday calendar (modInternet.isHoliday)
' call: the weather service, the reverse-geocoding service and the holiday service, all on one loopback
' port. Point the program at it through the registry (HKCU\Software\DalmeRex\System):
'   WetterHost=http://127.0.0.1:<port>  GeoCodingHost=http://127.0.0.1:<port>  HolidayHost=http://127.0.0.1:<port>
'
'   WeatherStub.exe <port> [--ip 127.0.0.1] [--key <api key>] [--holiday yyyy-MM-dd[,DE-BY]] [--school yyyy-MM-dd:yyyy-MM-dd[,DE-BY]]
'
' --key: the one API key taken (default: any key that is not empty and not "invalid"). --holiday and
' --school add a public holiday or a school-holiday period (nationwide, or for the given subdivision)
' to the computed calendar. The program runs until its standard input ends or reads "quit".
Module Program

    Function Main(args As String()) As Integer
        If Not PortGiven(args, "usage: WeatherStub.exe <port> [--ip 127.0.0.1] [--key <api key>] [--holiday yyyy-MM-dd[,code]] [--school from:to[,code]]") Then Return 2
        Dim server As New WeatherServer With {.Port = CInt(args(0))}
        If Not ReadOptions(args, Function(name, value)
                                     Select Case name
                                         Case "--ip"
                                             server.IP = value
                                         Case "--key"
                                             server.ApiKey = value
                                         Case "--holiday"
                                             Dim p As String() = value.Split(","c)
                                             server.Holidays.Extra.Add(New HolidayModel.Entry(Date.Parse(p(0)), Date.Parse(p(0)), "Public", "Zusatzfeiertag", If(p.Length > 1, p(1), "")))
                                         Case "--school"
                                             Dim p As String() = value.Split(","c)
                                             Dim d As String() = p(0).Split(":"c)
                                             server.Holidays.Extra.Add(New HolidayModel.Entry(Date.Parse(d(0)), Date.Parse(d(1)), "School", "Zusatzferien", If(p.Length > 1, p(1), "")))
                                         Case Else
                                             Return False
                                     End Select
                                     Return True
                                 End Function) Then Return 2
        server.Start()
        Console.WriteLine($"ready http://{server.IP}:{server.Port}/")

        WaitForQuit()
        server.Stop()
        Return 0
    End Function
End Module
