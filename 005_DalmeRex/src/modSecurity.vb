Imports System
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

Public Module modSecurity

    ''' <summary>
    ''' the current license
    ''' </summary>
    ''' <remarks></remarks>
    Friend License As tLicense

    ''' <summary>
    ''' the prefix of a full license
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property MasterKey() As String
        Get
            Return "DalmeRexApplication2004-2012|"
        End Get
    End Property

    Friend ReadOnly Property LicenceItemsAll() As Integer
        Get
            Return Math.Pow(2, System.Enum.GetValues(GetType(eModule)).Length) - 1
        End Get
    End Property

    ''' <summary>
    ''' This is a Master-Password used to encode/ decode strings. E.g.Serial-Numbers
    ''' </summary>
    ''' <value></value>
    ''' <returns>the PasswordString</returns>
    ''' <remarks></remarks>
    Private ReadOnly Property MasterPwd() As String
        Get
            Return "<MASTER_PASSWORD>"
        End Get
    End Property

    ''' <summary>
    ''' The bytes used as Salt which does not need to be kept secret.
    ''' </summary>
    ''' <value></value>
    ''' <returns>the salt Bytes</returns>
    ''' <remarks></remarks>
    Private ReadOnly Property MasterSalt() As Byte()
        Get
            Return Encoding.UTF8.GetBytes("<MASTER_SALT>")
        End Get
    End Property

    ''' <summary>
    ''' Encrypts the Given String with MasterPwd to a Base64 String
    ''' </summary>
    ''' <param name="txt"></param>
    ''' <returns>the encrypted Base64 String</returns>
    ''' <remarks></remarks>
    Friend Function Encrypt(ByVal txt As String) As String
        Try
            ' Ein AES-Objekt erzeugen.
            Dim aesAlg As AesManaged = New AesManaged()

            ' Key und IV aus dem Passwort ableiten. Die Methode GetBytes()
            ' der abgeleiteten Klasse muss bei jeder Ableitung (Key, IV)
            ' aufgerufen werden, da der interne Zähler darauf abzielt, 
            ' auch alle AES-Key-Teile abzuleiten.
            Dim pdb As New Rfc2898DeriveBytes(MasterPwd, MasterSalt)
            aesAlg.Key = pdb.GetBytes(aesAlg.Key.Length)
            aesAlg.IV = pdb.GetBytes(aesAlg.IV.Length)

            ' Memory-Stream zum Speichern des verschlüsselten Codes erzeugen
            Dim msEncrypt As MemoryStream = New MemoryStream()

            ' Crypto-Stream verknuepfen, um verschlüsselte Daten mittels 
            ' CryptoStream.Write() dort hineinzuschreiben.
            Dim csEncrypt As CryptoStream = New CryptoStream(msEncrypt, aesAlg.CreateEncryptor(), CryptoStreamMode.Write)
            Dim data As Byte() = System.Text.Encoding.UTF8.GetBytes(txt)
            csEncrypt.Write(data, 0, data.Length)
            csEncrypt.Close()

            ' Den Memory-Stream in ein Byte()-Array umwandeln.
            Return Convert.ToBase64String(msEncrypt.ToArray())
        Catch ex As Exception
            modTools.storeException(ex, Nothing)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Decodes a Base64String to a normal String using MasterPwd
    ''' </summary>
    ''' <param name="txt">the Base64 String</param>
    ''' <returns>a Normal String or Nothing</returns>
    ''' <remarks></remarks>
    Friend Function Decrypt(ByVal txt As String) As String
        ' Ein AES-Objekt erzeugen.
        Dim aesAlg As AesManaged = New AesManaged()

        ' Key und IV aus dem Passwort ableiten. Die Methode GetBytes()
        ' der abgeleiteten Klasse muss bei jeder Ableitung (Key, IV)
        ' aufgerufen werden, da der interne Zähler darauf abzielt, 
        ' auch alle AES-Key-Teile abzuleiten.
        Dim pdb As New Rfc2898DeriveBytes(MasterPwd, MasterSalt)
        aesAlg.Key = pdb.GetBytes(aesAlg.Key.Length)
        aesAlg.IV = pdb.GetBytes(aesAlg.IV.Length)

        ' Memory-Stream zum Speichern der entschlüsselten Daten erzeugen
        Dim msDecrypt As MemoryStream = New MemoryStream()

        ' Crypto-Stream verknuepfen, um entschlüsselte Daten mittels 
        ' CryptoStream.Write() dort hineinzuschreiben.
        Dim csDecrypt As CryptoStream = New CryptoStream(msDecrypt, aesAlg.CreateDecryptor(), CryptoStreamMode.Write)

        Try
            Dim data As Byte() = Convert.FromBase64String(txt)

            csDecrypt.Write(data, 0, data.Length)
            csDecrypt.Close()

            Return System.Text.Encoding.UTF8.GetString(msDecrypt.ToArray())
        Catch ex As Exception
            modTools.storeException(ex, Nothing)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Reads the License-String from License File
    ''' Decrypts the string from Base64 to normal
    ''' Checks for Licences
    ''' </summary>
    ''' <returns>tLicense</returns>
    ''' <remarks></remarks>
    Public Function getLicense() As tLicense
        ' Read into a copy: the licence in force changes where the caller stores the result.
        Dim License As tLicense = modSecurity.License
        Try
            Dim ln As String = Nothing

            If License.File = "" Then

                Dim licFiles() = System.IO.Directory.GetFiles(Windows.Forms.Application.StartupPath, "license*")
                Select Case licFiles.Length
                    Case 0
                        License.Mode = eLicenseMode.Demo
                        Return License
                    Case 1
                        License.File = licFiles(0)
                    Case Else
                        MessageBox.Show("Mehrere Lizenz-Dateien gefunden, bitte Auswählen...", "Lizenz", MessageBoxButtons.OK)
                        Dim d = New OpenFileDialog
                        d.InitialDirectory = Application.StartupPath
                        d.Filter = "Lizenz Datei|license*"
                        d.Multiselect = False
                        If d.ShowDialog = Windows.Forms.DialogResult.OK Then
                            License.File = d.FileName
                        End If
                End Select
            End If

            If Microsoft.VisualBasic.FileIO.FileSystem.FileExists(License.File) Then
                Dim fptr As StreamReader = Microsoft.VisualBasic.FileIO.FileSystem.OpenTextFileReader(License.File, Encoding.Default)
                Dim l0 As String = fptr.ReadLine()
                ln = Decrypt(l0)
                fptr.Close()
                fptr = Nothing
            Else
                License.Mode = eLicenseMode.Demo
                Return License
            End If

            If ln = Nothing Then
                License.Mode = eLicenseMode.Demo
                Return License
            End If

            If ln.StartsWith(MasterKey) Then
                License.Mode = eLicenseMode.Full
                Return License
            End If

            If ln.StartsWith("DalmeRexHardwareID") Then
                Dim teile() As String
                Dim j As Integer = 0

                Dim i As New clsComputerInfo()
                Dim mac As String = i.getMACAddress()
                Dim mb As String = i.getMotherBoardID()
                Dim cpu As String = i.getProcessorId()
                Dim drv As String = i.getVolumeSerial("C")


                ' Anzahl der Übereinstimmungen zählen
                teile = Split(ln & "|||||", "|")

                If teile(0) = "DalmeRexHardwareID" Then j += 1
                If teile(1) = cpu Then j += 1
                If teile(2) = mac Then j += 1
                If teile(3) = drv Then j += 1
                If teile(4) = mb Then j += 1

                If j > 3 Then 'mindestens 4 von 5 Teilen müssen übereinstimmen
                    License.Mode = eLicenseMode.Hardware
                    Return License
                End If

            End If

            ' prüfen ob Evaluation
            If ln.StartsWith("DalmeRexEvaluation|") Then
                Dim teile() As String
                teile = Split(ln & "||", "|")
                Dim err = ""
                Dim t = getLicenseEvalDays(teile(1), err)
                If t > 0 Then
                    License.Mode = eLicenseMode.Evaluate
                    License.EvaluationsDays = t
                    License.ErrMsg = err
                    Return License
                Else
                    License.Mode = eLicenseMode.Demo
                    License.ErrMsg = err
                    Return License
                End If

            End If
        Catch ex As Exception
            modTools.storeException(ex, Nothing)
            License.Mode = eLicenseMode.Demo
            Return License
        End Try

        'standard demo License
        License.Mode = eLicenseMode.Demo
        Return License
    End Function

    Private Function getLicenseEvalDays(ByVal LizDate As String, ByRef ErrMessage As String) As Integer
        Dim TimeServer = New String() {"time-a.nist.gov", "time-b.nist.gov", "time.nist.gov", "utcnist.colorado.edu", "nist1.datum.com", "time.ien.it"}
        For Each TimeServerUrl In TimeServer

            Dim ClientSocket As System.Net.Sockets.TcpClient = Nothing
            Try
                ClientSocket = New System.Net.Sockets.TcpClient()
                ClientSocket.ReceiveTimeout = 2000

                ClientSocket.Connect(TimeServerUrl, 13)

                Dim DataStream As System.Net.Sockets.NetworkStream = ClientSocket.GetStream()
                Dim TimeValue As String = Nothing

                If DataStream.CanWrite AndAlso DataStream.CanRead Then

                    Dim rcv As Byte() = New Byte(ClientSocket.ReceiveBufferSize - 1) {}

                    Try
                        DataStream.Read(rcv, 0, ClientSocket.ReceiveBufferSize)
                        TimeValue = System.Text.ASCIIEncoding.ASCII.GetString(rcv)
                    Catch ex As Exception
                        modTools.storeException(ex, Nothing)
                        ErrMessage += $"{ex.Message}{vbCrLf}"
                    End Try

                End If

                If TimeValue IsNot Nothing Then

                    Dim mt As String() = TimeValue.Split(" "c)

                    If mt.Length >= 6 Then
                        'String is like this
                        'Week Year-month-date Hour-min-sec TimeZone Daylight [UTC|UK] (45410 09-10-13 09:57:35 00 0 0 1.5 UTC(*)
                        Dim Zeitzone As String = mt(5)

                        If Zeitzone = "0" Then
                            'if UTC
                            Dim datemt As String() = mt(1).Split("-"c)
                            Dim timemt As String() = mt(2).Split(":"c)
                            Dim d As New DateTime(CInt(Int32.Parse(datemt(0))) + 2000, Int32.Parse(datemt(1)), Int32.Parse(datemt(2)), Int32.Parse(timemt(0)), Int32.Parse(timemt(1)), Int32.Parse(timemt(2)))
                            Dim RemoteTime = System.TimeZone.CurrentTimeZone.ToLocalTime(d).ToOADate()

                            Dim t = Split(LizDate & "--", "-")
                            Return DateSerial(Val(t(0)), Val(t(1)), Val(t(2))).ToOADate - RemoteTime
                        End If
                    End If
                End If

            Catch ex As Exception
                modTools.storeException(ex, Nothing)
                If InStr(ErrMessage, ex.Message, CompareMethod.Text) = 0 Then
                    ErrMessage &= $"Zeitserver: {ex.Message}{vbCrLf}"
                End If
            Finally
                Try
                    ClientSocket.Close()
                Catch ex As Exception
                    modTools.storeException(ex, Nothing)
                    If InStr(ErrMessage, ex.Message, CompareMethod.Text) = 0 Then
                        ErrMessage &= $"Zeitserver: {ex.Message}{vbCrLf}"
                    End If
                End Try
            End Try
        Next
        ErrMessage &= $" Unbekannter Fehler.{vbCrLf}"
        Return -1
    End Function

End Module
