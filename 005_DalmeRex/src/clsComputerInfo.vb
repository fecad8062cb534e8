Imports System
Imports System.Management
''' <summary> 
''' Returns Computer HardwareInfo like: 
''' ProcessorID, MACAdress, Volume-Serial from Drive C and Mainboard-ID
''' </summary> 
Friend Class clsComputerInfo

    ''' <summary>
    ''' Builds a Pipeseparated String
    ''' Uses Functions of this Class
    ''' Encrypts String with MasterPwd
    ''' </summary>
    ''' <returns>
    ''' a String in this Format : ProcessorId|FirstMACAddress|VolumeSerialOfC|Main-Boardid
    ''' </returns>
    ''' <remarks></remarks>
    Friend Function getHardWareIDstr() As String
        Try
            Dim txt As String = _
                    getProcessorId() & "|" & _
                    getMACAddress() & "|" & _
                    getVolumeSerial("C") & "|" & _
                    getMotherBoardID()

            Return modSecurity.Encrypt(txt)
        Catch ex As Exception
            modTools.storeException(ex, Nothing)
        End Try
        Return ""
    End Function

    ''' <summary> 
    ''' Return processorId
    ''' from the CPUs in machine
    ''' </summary> 
    ''' <returns>the processorId</returns> 
    ''' <remarks></remarks> 
    Friend Function getProcessorId() As String
        Try
            Dim strProcessorId As String = String.Empty

            Dim query As SelectQuery = New SelectQuery("Win32_processor")

            Dim search As ManagementObjectSearcher = New ManagementObjectSearcher(query)

            Dim info As ManagementObject
            For Each info In search.Get()
                strProcessorId = info("processorId").ToString()
            Next
            Return strProcessorId
        Catch ex As Exception
            modTools.storeException(ex, Nothing)
        End Try
        Return ""
    End Function

    ''' <summary> 
    ''' Return MAC - Address 
    ''' from first IP-enabled Network Card in Machine 
    ''' </summary> 
    ''' <returns>the MAC address without colons</returns> 
    ''' <remarks></remarks> 
    Friend Function getMACAddress() As String
        Try
            Dim wmi As ManagementClass = New ManagementClass("Win32_NetworkAdapterConfiguration")
            Dim moc As ManagementObjectCollection = wmi.GetInstances()
            Dim strMac As String = String.Empty
            For Each mo As ManagementObject In moc
                If (strMac.Equals(String.Empty)) Then
                    If CBool(mo("IPEnabled")) Then strMac = mo("MacAddress").ToString()
                    mo.Dispose()
                End If

                strMac = strMac.Replace(":", String.Empty)
            Next
            Return strMac
        Catch ex As Exception
            modTools.storeException(ex, Nothing)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Return getVolumeSerial  
    ''' from Machine . Default for Drive ="C"
    ''' </summary> 
    ''' <returns> eg:3677182519 </returns> 
    ''' <remarks></remarks> 
    Friend Function getVolumeSerial(Optional ByVal strDriveLetter As String = "C") As String
        Try

            Dim disk As ManagementObject = New ManagementObject(String.Format("win32_logicaldisk.deviceid=""{0}:""", strDriveLetter))
            disk.Get()
            Return disk("VolumeSerialNumber").ToString()
        Catch ex As Exception
            modTools.storeException(ex, Nothing)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Return Main-Board-ID 
    ''' </summary>
    ''' <returns>the serial number of the main board</returns>
    ''' <remarks></remarks> 
    Friend Function getMotherBoardID() As String
        Try
            Dim strSerialNumber As String = String.Empty
            Dim query As SelectQuery = New SelectQuery("Win32_BaseBoard")
            Dim search As ManagementObjectSearcher = New ManagementObjectSearcher(query)
            Dim info As ManagementObject
            For Each info In search.Get()
                strSerialNumber = info("SerialNumber").ToString()
            Next
            Return strSerialNumber
        Catch ex As Exception
            modTools.storeException(ex, Nothing)
        End Try
        Return ""
    End Function

End Class
