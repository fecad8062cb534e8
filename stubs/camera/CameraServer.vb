' The HTTP side of the camera stand-in (see Program.vb): draws a 320x240 frame per request or stream
' tick and answers /videostream, /snapshot and /status.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading

Public Class CameraServer
    Public Property IP As String = "127.0.0.1"
    Public Property Port As Integer
    Public Property User As String = ""
    Public Property Password As String = ""
    Public Property Fps As Integer = 5
    ''' <summary>While False every frame is the same picture, so a motion compare sees nothing.</summary>
    Public Property Moving As Boolean = True

    Private m_listener As HttpListener
    Private m_frameNo As Integer
    Private m_stillFrame As Integer

    Public Sub Start()
        m_listener = New HttpListener
        m_listener.Prefixes.Add($"http://{IP}:{Port}/")
        If User <> "" Then m_listener.AuthenticationSchemes = AuthenticationSchemes.Basic
        m_listener.Start()
        Dim t As New Thread(AddressOf Listen) With {.IsBackground = True}
        t.Start()
    End Sub

    Public Sub [Stop]()
        Try : m_listener.Stop() : Catch : End Try
    End Sub

    Private Sub Listen()
        Do While m_listener.IsListening
            Try
                Dim context As HttpListenerContext = m_listener.GetContext()
                Dim t As New Thread(Sub() Handle(context)) With {.IsBackground = True}
                t.Start()
            Catch
                Exit Do
            End Try
        Loop
    End Sub

    Private Function Authorized(context As HttpListenerContext) As Boolean
        If User = "" Then Return True
        Dim id As HttpListenerBasicIdentity = TryCast(context.User?.Identity, HttpListenerBasicIdentity)
        Return id IsNot Nothing AndAlso id.Name = User AndAlso id.Password = Password
    End Function

    Private Sub Handle(context As HttpListenerContext)
        Dim response As HttpListenerResponse = context.Response
        Try
            Dim path As String = context.Request.Url.AbsolutePath.ToLower
            If Not Authorized(context) Then
                response.StatusCode = 401
                response.AddHeader("WWW-Authenticate", "Basic realm=""camera""")
            ElseIf path.StartsWith("/videostream") Then
                Stream(response)
            ElseIf path.StartsWith("/snapshot") Then
                Dim jpeg As Byte() = DrawFrame()
                response.ContentType = "image/jpeg"
                response.ContentLength64 = jpeg.Length
                response.OutputStream.Write(jpeg, 0, jpeg.Length)
            ElseIf path = "/status" Then
                ' This status is fixed text: lamp, framesize, quality and the other settings keep
                ' the same values on every request. A real ESP32-CAM reports its current sensor
                ' settings here, so a setting changed on the camera shows up in its status, but
                ' never in this stub's.
                Dim json As String = "{""Device"":""ESP32-CAM"",""lamp"":false,""autolamp"":false,""framesize"":5,""quality"":10," &
                                     """brightness"":0,""contrast"":0,""sharpness"":0,""special_effect"":0,""vflip"":false," &
                                     """hmirror"":false,""cam_name"":""CameraStub"",""rotate"":0," &
                                     $"""stream_url"":""http://{IP}:{Port}/videostream""}}"
                Dim data As Byte() = Encoding.UTF8.GetBytes(json)
                response.ContentType = "application/json"
                response.ContentLength64 = data.Length
                response.OutputStream.Write(data, 0, data.Length)
            Else
                response.StatusCode = 404
            End If
        Catch
            ' The client went away.
        Finally
            Try : response.Close() : Catch : End Try
        End Try
    End Sub

    Private Sub Stream(response As HttpListenerResponse)
        response.ContentType = "multipart/x-mixed-replace; boundary=frame"
        response.SendChunked = True
        Dim output As Stream = response.OutputStream
        Do
            Dim jpeg As Byte() = DrawFrame()
            Dim head As Byte() = Encoding.ASCII.GetBytes($"--frame{vbCrLf}Content-Type: image/jpeg{vbCrLf}Content-Length: {jpeg.Length}{vbCrLf}{vbCrLf}")
            output.Write(head, 0, head.Length)
            output.Write(jpeg, 0, jpeg.Length)
            output.Write(Encoding.ASCII.GetBytes(vbCrLf), 0, 2)
            output.Flush()
            Thread.Sleep(1000 \ Fps)
        Loop
    End Sub

    ''' <summary>
    ''' A frame with a block that jumps across the picture; while Moving is off the last moving
    ''' frame is repeated. No text: the tests run this server in their own process, and text drawn
    ''' on its threads while the UI thread draws text corrupts libgdiplus's (pango's) memory.
    ''' </summary>
    Private Function DrawFrame() As Byte()
        Dim n As Integer
        SyncLock Me
            If Moving Then
                m_frameNo += 1
                m_stillFrame = m_frameNo
            End If
            n = m_stillFrame
        End SyncLock
        Using bmp As New Bitmap(320, 240, PixelFormat.Format24bppRgb)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.DarkSlateGray)
                Dim x As Integer = (n * 40) Mod 280
                Dim y As Integer = ((n \ 7) * 30) Mod 200
                g.FillRectangle(If(n Mod 2 = 0, Brushes.Yellow, Brushes.OrangeRed), x, y, 80, 80)
            End Using
            Using ms As New MemoryStream
                bmp.Save(ms, ImageFormat.Jpeg)
                Return ms.ToArray
            End Using
        End Using
    End Function
End Class
