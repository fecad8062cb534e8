' Loads microphone and speaker pairs per room from the current user's registry and finds which
' speaker belongs to a given microphone host. It also passes error messages to the main form and
' switches that form between shown and hidden. readRegRooms must run first, since
' getSpeaker4Microphone searches only the list it fills. The registry helpers open a subkey below
' RegPath and fall back to a default when the key or value is missing or an exception occurs.
' Errors are sent to storeException, which marshals the text onto the form's UI thread.
Imports CommonTools.modGlobal

Module modUDPInit
    Private Class clRoomParameter
        Public Property Name As String = ""
        Public Property Microphone As String = ""
        Public Property Speaker As String = ""

        Public Sub New(Name As String)
            Me.Name = Name
        End Sub
    End Class

    ''' <summary>
    ''' Filled by readRegRooms, which appends rooms and never clears the list, and read by
    ''' getSpeaker4Microphone.
    ''' </summary>
    Private Property RaumPar As New List(Of clRoomParameter)

    '**************************************************************
    '* Name: readRegRooms
    '* Parameter:
    '* Returns:
    '* Beschreibung:Einlesen der Raumparameter aus der Registry
    '***************************************************************
    Friend Sub readRegRooms()

        Try
            ' Each subkey under RaumParameter names one room, whose Microphone and Speaker values
            ' are read from that subkey.
            For Each RoomName In readRegistrySubKeys("RaumParameter")
                Dim SubKeyName As String = "RaumParameter\" & RoomName
                Dim Raum As New clRoomParameter(RoomName)
                Raum.Microphone = readRegistryValue(SubKeyName, "Microphone", "")
                Raum.Speaker = readRegistryValue(SubKeyName, "Speaker", "")

                RaumPar.Add(Raum)
            Next

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    '*****************************************************************************
    '* Name: readRegistrySubKeys
    '* Parameter:SubKey
    '* Returns: string
    '* Beschreibung : Zurückgeben aller Subkeyes als String-Array
    '******************************************************************************
    Private Function readRegistrySubKeys(KeyName As String) As String()
        Try
            Using RK As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(RegPath & "\" & KeyName)
                ' A missing key gives Nothing, not an empty array.
                If IsNothing(RK) Then Return Nothing

                Return RK.GetSubKeyNames
            End Using
        Catch exc As Exception
            storeException(exc)
        End Try

        Return Nothing
    End Function

    '************************************************************************************************
    '* Name: readRegistryValue (..) As Boolean
    '* Parameter:
    '* Returns:
    '* Beschreibung:
    '***********************************************************************************************

    Private Function readRegistryValue(RegSection As String, RegKey As String, DefaultValue As Boolean) As Boolean
        Try
            Using RK As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(RegPath & "\" & RegSection)
                If IsNothing(RK) Then Return DefaultValue

                ' GetValue returns Nothing for an absent value, and the default is returned in
                ' that case.
                Dim oValue As Object = RK.GetValue(RegKey)
                If IsNothing(oValue) Then Return DefaultValue

                ' A value CBool cannot convert throws, and the Catch returns the default.
                Return CBool(oValue)
            End Using
        Catch exc As Exception
            storeException(exc)
            Return DefaultValue
        End Try
    End Function

    Private Function readRegistryValue(RegSection As String, RegKey As String, DefaultValue As String) As String
        Try
            Using RK As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(RegPath & "\" & RegSection)
                If IsNothing(RK) Then Return DefaultValue

                Dim oValue As Object = RK.GetValue(RegKey)
                If IsNothing(oValue) Then Return DefaultValue

                Return CStr(oValue)
            End Using
        Catch exc As Exception
            storeException(exc)
            Return DefaultValue
        End Try
    End Function

    ''' <summary>
    ''' Compares the host with each room's Microphone by exact, case-sensitive string equality and
    ''' returns the Speaker of the first match in registry order.
    ''' </summary>
    Friend Function getSpeaker4Microphone(host As String)
        Try
            For Each Raum In RaumPar
                If Raum.Microphone = host Then
                    Return Raum.Speaker
                End If
            Next
        Catch exc As Exception
            storeException(exc)
        End Try

        ' "" means no room lists this host as its microphone, or the lookup failed.
        Return ""
    End Function

#Region "Error-Callback"
    ''' <summary>
    ''' Invoke runs showEvent1 on the form's UI thread, so callers on background threads, such as
    ''' the HTTP request loop, can report errors.
    ''' </summary>
    Friend Sub storeException(ex As Exception)
        Try
            If Not frmSpeechMain Is Nothing Then
                ' Any failure here, for example a form whose handle no longer exists, is swallowed
                ' so that error reporting never throws itself.
                frmSpeechMain.Invoke(New ShowDevicesCallback(Sub() frmSpeechMain.showEvent1(ex.Message)))
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Same as the exception overload, but for callers that already have a plain message.
    ''' </summary>
    Friend Sub storeException(msg As String)
        Try
            If Not frmSpeechMain Is Nothing Then
                frmSpeechMain.Invoke(New ShowDevicesCallback(Sub() frmSpeechMain.showEvent1(msg)))
            End If
        Catch
        End Try
    End Sub
#End Region

#Region "Form-Handling"
    Friend Sub setVisibility()
        Try
            ' Setting opacity and the taskbar flag together with Hide or Show keeps a hidden form
            ' from showing up or flickering.
            If hideForm = True Then
                frmSpeechMain.Opacity = 0
                frmSpeechMain.Hide()
                frmSpeechMain.ShowInTaskbar = False
            Else
                frmSpeechMain.Opacity = 1
                frmSpeechMain.Show()
                frmSpeechMain.ShowInTaskbar = True
            End If
        Catch exc As Exception
            storeException(exc)
        End Try
    End Sub
#End Region
End Module
