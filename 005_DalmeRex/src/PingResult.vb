''' <summary>
''' Holds the outcome of pinging one address: whether it answered, the round-trip time (-1 when it
''' did not), any resolved host name, and the timeout used.
''' </summary>
Friend Class PingResult
	Friend Property IP As String
	Friend Property Hostname As String
	Friend Property Name As String
	Friend Property Successful As Boolean
	Friend Property ElapsedTime As Long
	Friend Property TimeOut As Int32
	Friend Sub New(mIP As String, mSuccessful As Boolean, mElapsedTime As Long, mHostname As String, mName As String, mTimeOut As Int32)
		Me.IP = mIP
		Me.Successful = mSuccessful
		Me.ElapsedTime = mElapsedTime
		Me.Hostname = mHostname
		Me.Name = mName
		Me.TimeOut = mTimeOut
	End Sub
End Class
