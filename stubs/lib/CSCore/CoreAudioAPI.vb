' Stand-in for CSCore.CoreAudioAPI (Windows Core Audio device enumeration, not served here).
' The sound card is a device: this machine offers one active render endpoint, "Lautsprecher
' (Stand-in)", which is also the default; there are no capture endpoints.
Namespace CSCore.CoreAudioAPI

    Public Enum DataFlow
        Render = 0
        Capture = 1
        All = 2
    End Enum

    <Flags>
    Public Enum DeviceState
        Active = 1
        Disabled = 2
        NotPresent = 4
        UnPlugged = 8
        All = 15
    End Enum

    Public Enum Role
        Console = 0
        Multimedia = 1
        Communications = 2
    End Enum

    Public Enum AudioClientShareMode
        [Shared] = 0
        Exclusive = 1
    End Enum

    Public Class MMDevice
        Implements IDisposable

        Public ReadOnly Property FriendlyName As String

        Friend Sub New(friendlyName As String)
            Me.FriendlyName = friendlyName
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class MMDeviceCollection
        Implements IEnumerable(Of MMDevice), IDisposable

        Private ReadOnly m_devices As List(Of MMDevice)

        Friend Sub New(devices As List(Of MMDevice))
            m_devices = devices
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of MMDevice) Implements IEnumerable(Of MMDevice).GetEnumerator
            Return m_devices.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As Collections.IEnumerator Implements Collections.IEnumerable.GetEnumerator
            Return m_devices.GetEnumerator()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class MMDeviceEnumerator
        Friend Const StandInSpeakerName As String = "Lautsprecher (Stand-in)"

        Public Shared Function EnumerateDevices(dataFlow As DataFlow, stateMask As DeviceState) As MMDeviceCollection
            Dim list As New List(Of MMDevice)
            ' Whatever the machine has, this stub lists only one fixed speaker, for Render or All
            ' with Active in the mask, while CSCore asks Windows for the actual endpoints.
            If dataFlow <> DataFlow.Capture AndAlso (stateMask And DeviceState.Active) <> 0 Then list.Add(New MMDevice(StandInSpeakerName))
            Return New MMDeviceCollection(list)
        End Function

        ''' <summary>Nothing when there is no default endpoint for the data flow.</summary>
        Public Shared Function TryGetDefaultAudioEndpoint(dataFlow As DataFlow, role As Role) As MMDevice
            If dataFlow = DataFlow.Capture Then Return Nothing
            ' Render and All always get the fixed speaker here, whatever the Windows default
            ' endpoint is.
            Return New MMDevice(StandInSpeakerName)
        End Function
    End Class

End Namespace
