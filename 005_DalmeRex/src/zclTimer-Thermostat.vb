''' <summary>
''' clX10Key pairs a name with a command string. clFormFade converts a speed into a timer interval,
''' where a higher speed gives a shorter interval.
''' </summary>
Friend Class clX10Key
    Public Property Name As String
    Public Property Command As String

    Public Sub New(name As String, command As String)
        MyBase.New()
        Me.Name = name
        Me.Command = command
    End Sub
End Class

#Region "FadeForm"
Friend Class clFormFade
    Public Const maxSpeed As Integer = 20
    Public Const maxSteps As Integer = 20
    Private Property m_Speed As Integer
    Private Property m_Interval As Integer


    Public Property Steps As Integer
    Public Property Speed As Integer
        Get
            Return m_Speed
        End Get
        Set(value As Integer)
            m_Speed = value
            ' Speed 20 gives (20-20+1)*5 = 5 and Speed 1 gives 100. There is no clamping, so Speed
            ' 21 gives 0.
            m_Interval = (maxSpeed - m_Speed + 1) * 5
        End Set
    End Property

    Public ReadOnly Property Interval As Integer
        Get
            Return m_Interval
        End Get
    End Property
End Class
#End Region
