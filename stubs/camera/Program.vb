' Stand-in for a network camera (an ESP32-cam or any MJPEG camera) that DalmeRex's Web screen
' (clsCamera) shows, saves to its history folder and watches for motion. On one loopback port:
'   /videostream…  multipart/x-mixed-replace MJPEG stream of frames drawn here (a moving block)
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
        If Not PortGiven(args, "usage: CameraStub.exe <port> [--ip 127.0.0.1] [--user <name> --pwd <password>] [--fps 5]") Then Return 2
        Dim server As New CameraServer With {.Port = CInt(args(0))}
        If Not ReadOptions(args, Function(name, value)
                                     Select Case name
                                         Case "--ip" : server.IP = value
                                         Case "--user" : server.User = value
                                         Case "--pwd" : server.Password = value
                                         Case "--fps" : server.Fps = Math.Max(1, CInt(Val(value)))
                                         Case Else : Return False
                                     End Select
                                     Return True
                                 End Function) Then Return 2
        server.Start()
        Console.WriteLine($"ready http://{server.IP}:{server.Port}/videostream")

        WaitForQuit(Sub(line)
                        Select Case line
                            Case "still" : server.Moving = False
                            Case "move" : server.Moving = True
                        End Select
                    End Sub)
        server.Stop()
        Return 0
    End Function
End Module
