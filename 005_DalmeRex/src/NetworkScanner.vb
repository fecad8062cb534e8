''' <summary>
''' Pings addresses StartIP to EndIP of one subnet, each on its own thread, and raises Result for
''' every host that answers.
''' </summary>
Friend Class NetworkScanner
    Protected m_Subnet As String
    Protected m_ResultCounter As Integer
    Private m_PingList As New List(Of IPPinger)
    Private WithEvents m_Timer As New Timer()
    Private ReadOnly m_Lock As New Object()
    Private m_Completed As Boolean

    '    Scan the network.
    Private Const StartIP As Integer = 1   'Start at this IP
    Private Const EndIP As Integer = 254   'End at this IP
    Friend Event ScanComplete()            'Triggered when scanning is complete
    Friend Event Result(ByVal e As PingResult) 'Individual result

    Friend ReadOnly Property Subnet() As String
        Get
            Return m_Subnet
        End Get
    End Property

    Friend ReadOnly Property IsScanning() As Boolean
        Get
            Return m_ResultCounter < 254
        End Get
    End Property

    Private Sub m_Timer_Tick(ByVal sender As Object, _
ByVal e As EventArgs)
        'Stop the timer.
        m_Timer.Stop()
        If MarkComplete() Then RaiseEvent ScanComplete()
    End Sub

    Private Function MarkComplete() As Boolean
        SyncLock m_Lock
            If m_Completed Then Return False
            m_Completed = True
            Return True
        End SyncLock
    End Function

    Friend Sub New(ByVal Subnet As String)
        'Save the current base address.
        m_Subnet = Subnet

        'Setup the timer.
        AddHandler m_Timer.Tick, AddressOf m_Timer_Tick
    End Sub

    Friend Sub Scan()
        ' The 10-second timeout starts when Scan is called. Tick runs on the UI thread.
        m_Timer.Interval = 10000
        m_Timer.Start()
        Try
            For i As Integer = StartIP To EndIP
                'Create a new IPPinger object, but don't start the Pings just yet.
                Dim NewPinger As New IPPinger(Me, _
                    String.Format("{0}.{1}", m_Subnet, i), 1000)

                ' The handler is attached before StartPing, so a fast reply cannot arrive before
                ' anyone is listening.
                AddHandler NewPinger.PingResult, AddressOf Me.PingResult

                'Start the ping.
                NewPinger.StartPing()

                m_PingList.Add(NewPinger)
            Next
        Catch ex As Exception
            storeException(ex, "")
        End Try
    End Sub

    Friend Sub Abort()
        'Stop the scan.
        m_Timer.Stop()

        For Each resultitem As IPPinger In m_PingList
            resultitem.Abort()

        Next 'Resultitem

    End Sub

    Private Sub PingResult(ByVal sender As NetworkScanner, _
                           ByVal e As PingResult)
        Try
            'Update the UI with this result.
            If e.Successful Then RaiseEvent Result(e)

            'Increment the ping counter by 1.
            Dim allIn As Boolean
            SyncLock m_Lock
                m_ResultCounter += 1
                allIn = m_ResultCounter > 253
            End SyncLock

            'Determine if we are finished with this round of ping attempts.
            If allIn AndAlso MarkComplete() Then
                'Clean this up.
                RaiseEvent ScanComplete()
                m_Timer.Stop()
            End If
        Catch ex As Exception
            storeException(ex, "")
        End Try
    End Sub

End Class
