' Stand-in for the internet radio directory that DalmeRex's Multimedia screen (modMultimedia.RadioInit,
' getRadioServer, getRadioUrl4uuid, getRadioUrl4Name; frmMultimedia.loadRadioStations) asks, and for the
' stations' streams: one loopback port answers json/servers, json/countries, json/stations/bycountry/…,
' json/stations/byuuid/…, json/stations/search and serves one MP3 stream for every station.
' Point the program at it through the registry (HKCU\Software\DalmeRex\System):
'   RadioHost=http://127.0.0.1:<port>
'
'   RadioStub.exe <port> [--ip 127.0.0.1] [--mp3 file.mp3] [--extra <n>]
'
' --mp3: the bytes served as stream (default: a 5 s tone made with lame at start). --extra: adds n
' numbered stations in Germany (to try the paging). The program runs until its standard input ends or
' reads "quit".
Module Program

    Function Main(args As String()) As Integer
        If Not PortGiven(args, "usage: RadioStub.exe <port> [--ip 127.0.0.1] [--mp3 file.mp3] [--extra n]") Then Return 2
        Dim server As New RadioServer With {.Port = CInt(args(0))}
        Dim mp3File As String = Nothing
        If Not ReadOptions(args, Function(name, value)
                                     Select Case name
                                         Case "--ip" : server.IP = value
                                         Case "--mp3" : mp3File = value
                                         Case "--extra" : server.ExtraStations = CInt(value)
                                         Case Else : Return False
                                     End Select
                                     Return True
                                 End Function) Then Return 2
        server.StreamBytes = If(mp3File IsNot Nothing, IO.File.ReadAllBytes(mp3File), RadioServer.MakeToneMp3(5))
        server.Start()
        Console.WriteLine($"ready http://{server.IP}:{server.Port}/")

        WaitForQuit()
        server.Stop()
        Return 0
    End Function
End Module
