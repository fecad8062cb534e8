' Pings one address on its own thread and reports the outcome through the PingResult event,
' passing the scanner given at construction as the sender. StartPing launches the thread, and
' DoPing returns the round-trip time in milliseconds or -1. m_ping is used by both the worker
' thread and Abort, which disposes it from the caller's thread. Exceptions are passed to
' storeException instead of propagating.
Imports System.Threading
Imports System.Net
Imports System.Net.NetworkInformation

Friend Class IPPinger
    Protected m_IP As String
    Protected m_Scanner As NetworkScanner
    Protected m_TimeOut As Integer

    Friend Event PingResult(ByVal sender As NetworkScanner, _
                            ByVal e As PingResult)
    Friend ReadOnly Property IP() As String
        Get
            Return m_IP
        End Get
    End Property

    Friend Sub New(ByVal Scanner As NetworkScanner, _
                   ByVal IP As String, _
                   ByVal TimeOut As Integer)

        m_Scanner = Scanner
        m_IP = IP
        m_TimeOut = TimeOut
    End Sub

    Friend Sub StartPing()
        Try
            ' The address is passed to Start as an Object, and ping_ip_thread turns it back into
            ' text with ToString.
            Dim iptobeping As New Thread(AddressOf ping_ip_thread) With {
                .Name = m_IP & " - Pingthread"
            }
            iptobeping.Start(m_IP)
        Catch ex As Exception
            storeException(ex, "")
        End Try
    End Sub

    Friend Sub Abort()
        'Stop the ping.
        If m_ping IsNot Nothing Then m_ping.Dispose()
    End Sub

    Private Sub ping_ip_thread(ByVal IP As Object)

        Try
            'ping the hosts here
            Dim elapsedTime As Long = DoPing(IP.ToString())
            Dim result As PingResult
            Dim hostname As String

            ' -1 is DoPing's failure marker, so a reply that takes 0 ms still counts as up.
            If elapsedTime <> -1 Then 'connection successful
                ' The reverse lookup runs only for hosts that replied. If it throws, the host is
                ' still reported as up, with an empty hostname.
                Try
                    hostname = Dns.GetHostEntry(IP.ToString).HostName
                Catch
                    hostname = String.Empty
                End Try
                result = New PingResult(IP.ToString(), True, elapsedTime, hostname, m_TimeOut)

            Else 'no successful connection, host down
                ' elapsedTime is -1 here and goes into the result unchanged.
                result = New PingResult(IP.ToString(), False, elapsedTime, String.Empty, m_TimeOut)
            End If

            RaiseEvent PingResult(m_Scanner, result)

        Catch ex As Exception
            storeException(ex, "")
        End Try

    End Sub

    'ping the ip address
    Dim m_ping As Ping
    Private Function DoPing(ByVal IP As String) As Int64

        Try
            m_ping = New Ping()
            ' Send blocks this worker thread for up to m_TimeOut milliseconds, which is 1000 when
            ' NetworkScanner creates the pinger.
            Dim replyPingRequest As PingReply = m_ping.Send(IP, m_TimeOut)

            Select Case replyPingRequest.Status

                Case IPStatus.Success
                    Return replyPingRequest.RoundtripTime

                Case Else
                    Return -1

            End Select

        Catch ex As Exception
            storeException(ex, "")
        Finally
            ' Finally also runs after the Returns inside the Select, so the Ping is disposed on
            ' every path.
            If m_ping IsNot Nothing Then m_ping.Dispose()
        End Try

        ' Only reached when Send throws, so an exception is reported the same way as a host that
        ' is down.
        Return -1

    End Function

End Class
