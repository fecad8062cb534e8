' Stand-in for a network camera (an ESP32-cam or any MJPEG camera) that DalmeRex's Web screen
' (clsCamera) shows, saves to its history folder and watches for motion. On one loopback port:
'   /videostream…  multipart/x-mixed-replace MJPEG stream of frames drawn here (a moving block and the time)
'   /snapshot…     one JPEG of the current frame (clsCamera derives it from the stream URL)
'   /status        the ESP-cam status JSON
' Camera address in DalmeRex: http://127.0.0.1:<port>/videostream (Web screen, camera properties).
'
'   CameraStub.exe <port> [--ip 127.0.0.1] [--user <name> --pwd <password>] [--fps 5]
'
' With --user the requests must carry that basic login. Standard input takes "still" (the frames stop
' changing, so no motion is seen), "move" (they change again) and "quit".
Module Program

    Function Main(args As String()) As Integer
        If args.Length = 0 OrElse Not IsNumeric(args(0)) Then
            Console.Error.WriteLine("usage: CameraStub.exe <port> [--ip 127.0.0.1] [--user <name> --pwd <password>] [--fps 5]")
            Return 2
        End If
        Dim server As New CameraServer With {.Port = CInt(args(0))}
        Dim i As Integer = 1
        While i < args.Length - 1
            Dim value As String = args(i + 1)
            Select Case args(i).ToLower
                Case "--ip" : server.IP = value
                Case "--user" : server.User = value
                Case "--pwd" : server.Password = value
                Case "--fps" : server.Fps = Math.Max(1, CInt(Val(value)))
                Case Else
                    Console.Error.WriteLine($"unknown argument {args(i)}")
                    Return 2
            End Select
            i += 2
        End While
        server.Start()
        Console.WriteLine($"ready http://{server.IP}:{server.Port}/videostream")

        Do
            Dim line As String = Console.ReadLine()
            If line Is Nothing Then
                ' No console (started detached): keep running until killed.
                Threading.Thread.Sleep(Threading.Timeout.Infinite)
            End If
            Select Case line.Trim.ToLower
                Case "quit" : Exit Do
                Case "still" : server.Moving = False
                Case "move" : server.Moving = True
            End Select
        Loop
        server.Stop()
        Return 0
    End Function
End Module
