Imports System.IO
Imports System.Net

''' <summary>
''' A controller board on 127.0.0.2: keeps "path body" of every request and answers /status
''' with Status, everything else with Answer ("" closes the answer empty).
''' </summary>
Friend Class TestBoard
    Implements IDisposable
    Public ReadOnly Requests As New List(Of String)
    Private ReadOnly m_Listener As New HttpListener
    Public Property Status As String = "{}"
    Public Property Answer As String = "{}"
    Public ReadOnly Port As Integer = CoreTests.freePort()

    Public Sub New()
        m_Listener.Prefixes.Add($"http://127.0.0.2:{Port}/")
        m_Listener.Start()
        Task.Run(AddressOf Serve)
    End Sub

    Private Sub Serve()
        Try
            Do
                Dim ctx = m_Listener.GetContext()
                Dim body = New StreamReader(ctx.Request.InputStream).ReadToEnd()
                SyncLock Requests
                    Requests.Add(ctx.Request.Url.AbsolutePath & " " & body)
                End SyncLock
                Dim bytes = Text.Encoding.UTF8.GetBytes(If(ctx.Request.Url.AbsolutePath = "/status", Status, Answer))
                If bytes.Length > 0 Then ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
                ctx.Response.Close()
            Loop
        Catch
        End Try
    End Sub

    ''' <summary>Waits for a request holding all parts, and forgets the requests seen so far.</summary>
    Public Function Saw(ParamArray parts() As String) As Boolean
        Dim ok = WaitFor(Function()
                             SyncLock Requests
                                 Return Requests.Any(Function(r) parts.All(Function(p) r.Contains(p)))
                             End SyncLock
                         End Function, 5000)
        SyncLock Requests
            If Not ok Then Console.WriteLine("board wanted " & String.Join(" ", parts) & " saw: " & String.Join(" | ", Requests))
            Requests.Clear()
        End SyncLock
        Return ok
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Listener.Close()
    End Sub
End Class
