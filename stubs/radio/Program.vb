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
        If args.Length = 0 OrElse Not IsNumeric(args(0)) Then
            Console.Error.WriteLine("usage: RadioStub.exe <port> [--ip 127.0.0.1] [--mp3 file.mp3] [--extra n]")
            Return 2
        End If
        Dim server As New RadioServer With {.Port = CInt(args(0))}
        Dim mp3File As String = Nothing
        Dim i As Integer = 1
        While i < args.Length - 1
            Dim value As String = args(i + 1)
            Select Case args(i).ToLower
                Case "--ip" : server.IP = value
                Case "--mp3" : mp3File = value
                Case "--extra" : server.ExtraStations = CInt(value)
                Case Else
                    Console.Error.WriteLine($"unknown argument {args(i)}")
                    Return 2
            End Select
            i += 2
        End While
        server.StreamBytes = If(mp3File IsNot Nothing, IO.File.ReadAllBytes(mp3File), RadioServer.MakeToneMp3(5))
        server.Start()
        Console.WriteLine($"ready http://{server.IP}:{server.Port}/")

        Do
            Dim line As String = Console.ReadLine()
            If line Is Nothing Then
                ' No console (started detached): keep running until killed.
                Threading.Thread.Sleep(Threading.Timeout.Infinite)
            End If
            If line.Trim.ToLower = "quit" Then Exit Do
        Loop
        server.Stop()
        Return 0
    End Function
End Module
