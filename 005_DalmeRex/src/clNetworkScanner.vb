''' <summary>
''' Pings each host address 1 to 254 of a subnet prefix in parallel and reports the hosts that
''' answer. Scan creates one IPPinger per address. Each pinger pings on its own thread with a 1000
''' ms timeout and reports back through the scanner's PingResult handler. That handler forwards
''' successful results through Result and counts every result under a lock. Whichever comes first,
''' the 254th result or the 10000 ms timer tick, raises ScanComplete, and an interlocked flag stops
''' it from being raised twice in one scan.
''' </summary>
Friend Class clNetworkScanner
    ''' <summary>
    ''' Handles one address: StartPing runs the ping, and a reverse DNS lookup if the host answers,
    ''' on a new thread and then reports exactly one PingResult.
    ''' </summary>
    Private Class IPPinger
        Protected m_IP As String
        Protected m_Scanner As clNetworkScanner
        Protected m_TimeOut As Integer

        Friend Event PingResult(sender As clNetworkScanner, e As PingResult)
        ''' <summary>
        ''' Kept in a field rather than a local so Abort, called from another thread, can reach the
        ''' Ping of the attempt in progress.
        ''' </summary>
        Private m_ping As Net.NetworkInformation.Ping

        Friend ReadOnly Property IP As String
            Get
                Return m_IP
            End Get
        End Property

        Friend Sub New(Scanner As clNetworkScanner, IP As String, TimeOut As Integer)
            m_Scanner = Scanner
            m_IP = IP
            m_TimeOut = TimeOut
        End Sub

        Friend Sub StartPing()
            Try
                Dim ThisThread As System.Threading.Thread

                ' The address is passed as the thread's start argument, and the thread name
                ' includes it so each thread can be told apart.
                ThisThread = New System.Threading.Thread(AddressOf ping_ip_thread) With {
                    .Name = String.Format("{0} - Pingthread", m_IP)
                }

                ' One thread per address, so a scan starts 254 threads.
                ThisThread.Start(m_IP)

            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Sub

        Friend Sub Abort()
            ' m_ping is only created inside DoPing, so aborting before that point does nothing.
            If m_ping IsNot Nothing Then
                m_ping.Dispose()
            End If
        End Sub

        Private Sub ping_ip_thread(IP As Object)
            Try
                Dim result As PingResult

                ' The default is an unsuccessful result with RTT -1. It is replaced when the
                ' ping succeeds, and the host name is added when it resolves.
                result = New PingResult(IP.ToString, False, -1, String.Empty, m_TimeOut)

                Dim RTT As Long

                RTT = DoPing(IP.ToString)

                If RTT <> -1 Then
                    result = New PingResult(IP.ToString, True, RTT, String.Empty, m_TimeOut)
                    Try
                        Dim Host As Net.IPHostEntry

                        ' The reverse lookup runs only for hosts that answered, and any failure in
                        ' it is caught, so the result keeps its empty host name.
                        Host = Net.Dns.GetHostEntry(IP.ToString)

                        If Host IsNot Nothing Then
                            Dim HostName As String

                            HostName = Host.HostName

                            If HostName IsNot Nothing Then
                                result = New PingResult(IP.ToString, True, RTT, HostName, m_TimeOut)
                            End If
                        End If

                    Catch

                    End Try
                End If

                ' Raised on this ping thread, not the caller's thread, so handlers must marshal
                ' before touching controls. It fires for every address, even unanswered ones, so
                ' the scanner's count can reach its end.
                RaiseEvent PingResult(m_Scanner, result)

            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Sub

        Private Function DoPing(IP As String) As Long
            Try
                m_ping = New Net.NetworkInformation.Ping
                Dim reply As Net.NetworkInformation.PingReply

                ' Send blocks this thread for up to m_TimeOut ms, and any status other than
                ' Success, such as TimedOut, falls through to the -1 return.
                reply = m_ping.Send(IP, m_TimeOut)
                If reply.Status = Net.NetworkInformation.IPStatus.Success Then
                    Return reply.RoundtripTime
                End If
            Catch ex As Exception
                storeException(ex, Nothing)
            Finally
                ' Runs after every attempt, whether it succeeded, failed or threw.
                If m_ping IsNot Nothing Then
                    m_ping.Dispose()
                End If
            End Try

            ' -1 means no reply or an error.
            Return -1
        End Function

    End Class

    Protected Property m_Subnet As String
    ''' <summary>
    ''' Counts all results, successful or not, and is changed only under m_CounterLock because
    ''' pinger threads report at the same time.
    ''' </summary>
    Protected Property m_ResultCounter As Integer
    Private ReadOnly m_CounterLock As New Object
    ''' <summary>
    ''' Set to 0 at the start of a scan and to 1 by whichever finisher comes first; it is an Integer
    ''' so Interlocked.Exchange can swap it.
    ''' </summary>
    Private m_Completed As Integer

    Private Property m_PingList As New List(Of IPPinger)
    Private WithEvents m_Timer As New Timer

    Private Const StartIP As Integer = 1
    Private Const EndIP As Integer = 254

    Friend Event ScanComplete()
    Friend Event Result(e As PingResult)

    Friend ReadOnly Property Subnet As String
        Get
            Return m_Subnet
        End Get
    End Property

    Private Sub m_Timer_Tick(sender As Object, e As EventArgs) Handles m_Timer.Tick
        m_Timer.Stop()
        ' Exchange returns the old value, so only the first caller that sees 0 raises
        ' ScanComplete, and a later 254th result finds 1 and stays silent.
        If Threading.Interlocked.Exchange(m_Completed, 1) = 0 Then
            RaiseEvent ScanComplete()
        End If
    End Sub

    Friend Sub New(Subnet As String)
        m_Subnet = Subnet
    End Sub

    Friend Sub Scan()
        Try
            m_Completed = 0

            ' Fallback: the tick raises ScanComplete after 10000 ms even if some answers never arrive.
            m_Timer.ReStart(10000)

            For iIP As Integer = 1 To 254
                Dim Pinger As IPPinger

                Pinger = New IPPinger(Me, String.Format("{0}.{1}", m_Subnet, iIP), 1000)
                ' The handler is attached before StartPing, so a result that arrives very quickly
                ' is not missed.
                AddHandler Pinger.PingResult, AddressOf PingResult

                Pinger.StartPing()

                m_PingList.Add(Pinger)
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Friend ReadOnly Property IsScanning As Boolean
        Get
            Return m_PingList.Count > 0 AndAlso m_ResultCounter < 254
        End Get
    End Property

    Friend Sub Abort()
        m_Timer.Stop()
        For Each Pinger As IPPinger In m_PingList
            Pinger.Abort()
        Next
    End Sub

    ''' <summary>
    ''' Called on the pinger threads, often several at once, so Result and ScanComplete are raised
    ''' on those threads.
    ''' </summary>
    Private Sub PingResult(sender As clNetworkScanner, e As PingResult)
        Try

            If e.Successful = True Then
                RaiseEvent Result(e)
            End If

            Dim Count As Integer
            ' Incrementing and reading inside one lock gives each caller its own count, so only
            ' one caller sees 254.
            SyncLock m_CounterLock
                m_ResultCounter += 1
                Count = m_ResultCounter
            End SyncLock

            ' One result per address 1 to 254, so the 254th result completes the scan.
            If Count > 253 Then
                If Threading.Interlocked.Exchange(m_Completed, 1) = 0 Then
                    RaiseEvent ScanComplete()
                End If
                m_Timer.Stop()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

End Class
