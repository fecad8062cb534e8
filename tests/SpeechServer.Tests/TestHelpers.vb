Imports System.Collections.Concurrent
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One long-lived WinForms thread: the SpeechServer's timers, async continuations and
''' frmSpeechMain.Invoke calls all need the thread that owns the form to pump messages.
''' </summary>
Friend NotInheritable Class Ui
    Private Shared ctx As SynchronizationContext
    Private Shared uiThread As Thread
    Private Shared ReadOnly gate As New Object

    Friend Shared Sub Run(body As Action)
        SyncLock gate
            If ctx Is Nothing Then
                Dim ready As New ManualResetEventSlim()
                Dim startError As Exception = Nothing
                Dim t As New Thread(Sub()
                                        Try
                                            SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
                                            ' the form's handle lives on this thread
                                            Dim h = Global.SpeechServer.My.MyProject.Forms.frmSpeechMain.Handle
                                            ctx = SynchronizationContext.Current
                                            uiThread = Thread.CurrentThread
                                        Catch ex As Exception
                                            startError = ex
                                        End Try
                                        ready.Set()
                                        If startError Is Nothing Then Application.Run()
                                    End Sub)
                t.IsBackground = True
                t.SetApartmentState(ApartmentState.STA)
                t.Start()
                ' the thread may die before it is ready (DalmeRex.Tests' TestUi met that under Mono)
                If Not ready.Wait(60000) OrElse startError IsNot Nothing Then ctx = Nothing : Throw New Exception("the test UI thread did not make frmSpeechMain (waited 60 s at most)", startError)
            End If
        End SyncLock
        Dim err As Exception = Nothing
        Dim done As New ManualResetEventSlim()
        Dim run As SendOrPostCallback = Sub(state)
                                            Try
                                                body()
                                            Catch ex As Exception
                                                err = ex
                                            Finally
                                                done.Set()
                                            End Try
                                        End Sub
        ' called from a body already on the UI thread, it runs at once (as Send did)
        If Thread.CurrentThread Is uiThread Then run(Nothing) Else ctx.Post(run, Nothing)
        ' a dialog or a blocking call on the UI thread must not hold the run for ever
        If Not done.Wait(120000) Then Throw New TimeoutException("the test body did not end on the UI thread within 120 s; open forms: " & String.Join(", ", Application.OpenForms.Cast(Of Form).Select(Function(f) f.Text)))
        If err IsNot Nothing Then Throw New Exception(err.Message, err)
    End Sub

    ''' <summary>Pumps messages until cond is true or the time is up; returns cond.</summary>
    Friend Shared Function PumpUntil(cond As Func(Of Boolean), Optional timeoutMs As Integer = 10000) As Boolean
        Dim sw = Stopwatch.StartNew()
        Do Until cond() OrElse sw.ElapsedMilliseconds > timeoutMs
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Return cond()
    End Function

    Friend Shared Function Await_(Of T)(task As Task(Of T)) As T
        Assert.True(PumpUntil(Function() task.IsCompleted), "task timed out")
        Return task.Result
    End Function

    Friend Shared Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return port
    End Function

    ''' <summary>Event log of frmSpeechMain (storeException writes there), for failure messages.</summary>
    Friend Shared Function EventLog() As String
        Return String.Join(" | ", Global.SpeechServer.My.MyProject.Forms.frmSpeechMain.ListBox1.Items.Cast(Of Object).Select(Function(o) o.ToString()))
    End Function
End Class

''' <summary>A small HTTP server on 127.0.0.1 standing in for DalmeRex, the AI or a speaker.</summary>
Friend Class LoopbackListener
    Implements IDisposable

    Friend ReadOnly Port As Integer = Ui.FreePort()
    Friend ReadOnly Requests As New ConcurrentQueue(Of String)   ' "METHOD pathAndQuery body"
    Friend Reply As Func(Of String, String) = Function(body) "{}"
    Friend Status As Integer = 200
    Private ReadOnly listener As New HttpListener()

    Friend Sub New()
        listener.Prefixes.Add("http://127.0.0.1:" & Port & "/")
        listener.Start()
        Dim t As New Thread(Sub()
                                Try
                                    Do While listener.IsListening
                                        Dim c = listener.GetContext()
                                        Dim body As String
                                        Using r As New IO.StreamReader(c.Request.InputStream)
                                            body = r.ReadToEnd()
                                        End Using
                                        Requests.Enqueue(c.Request.HttpMethod & " " & c.Request.Url.PathAndQuery & " " & body)
                                        Dim bytes = Text.Encoding.UTF8.GetBytes(Reply(body))
                                        c.Response.StatusCode = Status
                                        c.Response.ContentType = "application/json"
                                        c.Response.ContentLength64 = bytes.Length
                                        c.Response.OutputStream.Write(bytes, 0, bytes.Length)
                                        c.Response.Close()
                                    Loop
                                Catch
                                End Try
                            End Sub)
        t.IsBackground = True
        t.Start()
    End Sub

    Friend ReadOnly Property Url As String
        Get
            Return "http://127.0.0.1:" & Port
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Close()
    End Sub
End Class
