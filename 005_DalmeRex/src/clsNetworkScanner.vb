''' <summary>
''' Pings every host address from .1 to .254 under a subnet prefix in parallel, with one thread per
''' address, and reports the hosts that answer through the Result event. Each IPPinger pings with a
''' one-second timeout, tries a reverse DNS lookup when the host answers, and raises PingResult back
''' to the scanner. The scanner counts the results that come back under m_Lock. ScanComplete is
''' raised once, either when all 254 results are in or when the ten-second timer fires first. Result
''' and ScanComplete can be raised on pinger threads.
''' </summary>
Friend Class clsNetworkScanner
	Private Const StartIP As Int32 = 1
	Private Const EndIP As Int32 = 254
	Protected Property m_Subnet As String
	Protected Property m_ResultCounter As Int32
	Private Property m_PingList As New List(Of IPPinger)
	Private WithEvents m_Timer As New Timer()
	Private ReadOnly m_Lock As New Object()
	''' <summary>
	''' Guarded by m_Lock and set only by MarkComplete.
	''' </summary>
	Private m_Completed As Boolean
	Friend Event ScanComplete()
	Friend Event Result(e As PingResult)

	Private Sub m_Timer_Tick(sender As Object, e As EventArgs)
		Call m_Timer.Stop
		If MarkComplete() Then
			RaiseEvent ScanComplete
		End If
	End Sub
	''' <summary>
	''' Returns True only to the first caller, so the timer and the last result cannot both raise
	''' ScanComplete.
	''' </summary>
	Private Function MarkComplete() As Boolean
		SyncLock m_Lock
			If m_Completed Then Return False
			m_Completed = True
			Return True
		End SyncLock
	End Function
	Friend ReadOnly Property Subnet As String
		Get
			Return m_Subnet
		End Get
	End Property
	Friend ReadOnly Property IsScanning As Boolean
		Get
			' Stays True after a timeout-driven completion if some pingers never reported.
			Return m_ResultCounter < 254
		End Get
	End Property
	Friend Sub New(Subnet As String)
		m_Subnet = Subnet
		AddHandler m_Timer.Tick, AddressOf m_Timer_Tick
	End Sub
	Friend Sub Scan()
		' The ten-second timeout starts when Scan is called.
		Call m_Timer.ReStart(10000)
		Try
			For i As Integer = StartIP To EndIP
				Dim pinger As New IPPinger(Me, $"{m_Subnet}.{i}", 1000)
				' The handler is attached before StartPing so that a fast reply cannot raise the
				' event unheard.
				AddHandler pinger.PingResult, AddressOf PingResult
				Call pinger.StartPing()
				Call m_PingList.Add(pinger)
			Next
		Catch ex As Exception
			Call storeException(ex, Nothing)
		End Try
	End Sub
	Friend Sub Abort()
		Call m_Timer.Stop
		For Each p As IPPinger In m_PingList
			Call p.Abort()
		Next
	End Sub
	Private Sub PingResult(sender As clsNetworkScanner, e As PingResult)
		Try
			' Only responders are forwarded, but every result still counts toward completion.
			If e.Successful Then
				RaiseEvent Result(e)
			End If
			Dim allIn As Boolean
			SyncLock m_Lock
				m_ResultCounter += 1
				' More than 253 means the 254th result, which equals EndIP - StartIP + 1.
				allIn = m_ResultCounter > 253
			End SyncLock
			If allIn AndAlso MarkComplete() Then
				RaiseEvent ScanComplete
				Call m_Timer.Stop()
			End If
		Catch ex As Exception
			Call storeException(ex, Nothing)
		End Try
	End Sub

	Private Class IPPinger
		Protected m_IP As String
		Protected m_Scanner As clsNetworkScanner
		Protected m_TimeOut As Int32
		Private m_ping As System.Net.NetworkInformation.Ping
		Friend Event PingResult(sender As clsNetworkScanner, e As PingResult)
		Friend ReadOnly Property IP As String
			Get
				Return m_IP
			End Get
		End Property
		Friend Sub New(Scanner As clsNetworkScanner, IP As String, TimeOut As Int32)
			m_Scanner = Scanner
			m_IP = IP
			m_TimeOut = TimeOut
		End Sub
		Friend Sub StartPing()
			Dim t As Threading.Thread
			Try
				t = New Threading.Thread(New Threading.ParameterizedThreadStart(AddressOf ping_ip_thread)) With {.Name = $"{m_IP} - Pingthread"}
				t.Start(m_IP)
			Catch ex As Exception
				Call storeException(ex, Nothing)
			End Try
		End Sub
		Friend Sub Abort()
			' m_ping stays Nothing until DoPing has run on this pinger's thread.
			m_ping?.Dispose()
		End Sub
		Private Sub ping_ip_thread(IP As Object)
			Try
				' Starts as a failure result with -1, which is replaced only when DoPing returns a
				' round-trip time.
				Dim result As New PingResult(IP.ToString(), False, -1, String.Empty, String.Empty, m_TimeOut)
				Dim rtt As Long = DoPing(IP.ToString())
				If rtt <> -1 Then
					' A host that answers the ping counts as found; its name is added when the
					' lookup succeeds.
					result = New PingResult(IP.ToString(), True, rtt, String.Empty, String.Empty, m_TimeOut)
					Try
						' Lookup errors are swallowed so the responding host is still reported
						' without a name.
						Dim ipEntry As Net.IPHostEntry = Net.Dns.GetHostEntry(IP.ToString())
						If ipEntry IsNot Nothing Then
							Dim hostName As String = ipEntry.HostName
							If hostName IsNot Nothing Then
								result = New PingResult(IP.ToString(), True, rtt, hostName, String.Empty, m_TimeOut)
							End If
						End If

					Catch ex2 As Exception
					End Try
				End If
				RaiseEvent PingResult(m_Scanner, result)
			Catch ex As Exception
				Call storeException(ex, Nothing)
			End Try
		End Sub
		Private Function DoPing(IP As String) As Long
			Try
				m_ping = New System.Net.NetworkInformation.Ping()
				' Blocks this pinger's thread for up to m_TimeOut milliseconds.
				Dim reply As System.Net.NetworkInformation.PingReply = m_ping.Send(IP, m_TimeOut)
				If reply.Status = Net.NetworkInformation.IPStatus.Success Then
					Return reply.RoundtripTime
				Else
					Return -1L
				End If
			Catch ex As Exception
				Call storeException(ex, Nothing)
			Finally
				m_ping?.Dispose()
			End Try
			' Reached only when Send or the Ping construction throws, and it signals no reply just
			' as a failed status does.
			Return -1
		End Function
	End Class
End Class
