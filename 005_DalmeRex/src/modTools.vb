Imports System.IO
Imports CSCore.CoreAudioAPI

Partial Public Module modTools

    Private WithEvents m_TimerFadeIn As New Timer With {.Enabled = False, .Interval = 100}
    Private WithEvents m_TimerFadeOut As New Timer With {.Enabled = False, .Interval = 100}
    Private m_TimerFadeCounter As Integer
    Private ReadOnly NonGlobalClickControls As Type() = {GetType(TreeView), GetType(ListView), GetType(ComboBox), GetType(TextBox), GetType(NumericUpDown), GetType(DateTimePicker), GetType(csDalmeRex)}


    Public Sub setColor(ctrl As Control)
        Try
            If ctrl Is Nothing Then Exit Sub

            ' A Tag containing "ignore" in any case skips this control and all its children.
            If ctrl.Tag IsNot Nothing Then If ctrl.Tag.ToString.ToLower.Contains("ignore") Then Exit Sub

            ctrl.BackColor = sysColor.BgBody

            Dim IgnoreContainerControls As Boolean

            For Each ctrlContainer As Control In ctrl.Controls

                ' These composite controls colour their own children, so recursion stops at them.
                ' They still get setContainerColor.
                IgnoreContainerControls = TypeOf ctrlContainer Is csTimeControl _
                                          Or TypeOf ctrlContainer Is csDalmeRex _
                                          Or TypeOf ctrlContainer Is csShowLimit _
                                          Or TypeOf ctrlContainer Is csUpDown_Button _
                                          Or TypeOf ctrlContainer Is csSlider _
                                          Or TypeOf ctrlContainer Is csListBox _
                                          Or TypeOf ctrlContainer Is csWetter _
                                          Or TypeOf ctrlContainer Is csChatPanelControl _
                                          Or TypeOf ctrlContainer Is csVoiceSettings

                If ctrlContainer.HasChildren And Not IgnoreContainerControls Then setColor(ctrlContainer)

                ' This runs after the recursive call has set BgBody, so a ColBg tag on the child
                ' takes precedence.
                setContainerColor(ctrlContainer)

                If TypeOf ctrlContainer Is Label _
                        Or TypeOf ctrlContainer Is csOnOff_Button _
                        Or TypeOf ctrlContainer Is csVoiceSettings _
                    Then
                    ' A Label with any Tag keeps its fore colour unless a ColFg marker sets it.
                    If ctrlContainer.Tag Is Nothing Then
                        ctrlContainer.ForeColor = sysColor.FgLabel
                    End If
                End If

            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub setContainerColor(ctrl As Control)
        Try

            If ctrl.Tag Is Nothing Then Exit Sub


            ' The first matching ColBg marker wins. ColBg and ColFg are checked separately, so one
            ' Tag can carry both.
            If True = CStr(ctrl.Tag).Contains("ColBg_0") Then
                ctrl.BackColor = sysColor.BgBody

            ElseIf True = CStr(ctrl.Tag).Contains("ColBg_1") Then
                ctrl.BackColor = sysColor.BgFrame

            ElseIf True = CStr(ctrl.Tag).Contains("ColBg_2") Then
                ctrl.BackColor = sysColor.BgItem

            ElseIf True = CStr(ctrl.Tag).Contains("ColBg_3") Then
                ctrl.BackColor = sysColor.BgItem2
            End If


            If True = CStr(ctrl.Tag).Contains("ColFg_1") Then
                ctrl.ForeColor = sysColor.FgLabel

            ElseIf True = CStr(ctrl.Tag).Contains("ColFg_2") Then
                ' ColFg_2 and ColFg_3 use the item background colours as text colour.
                ctrl.ForeColor = sysColor.BgItem

            ElseIf True = CStr(ctrl.Tag).Contains("ColFg_3") Then
                ctrl.ForeColor = sysColor.BgItem2
            End If

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Public Sub readSystemColor()
        Try
            ' The appended "||||" makes sure the split yields at least five entries. A missing
            ' entry arrives as "" and str2Color turns it into a random opaque colour.
            Dim colorlist() As String = Split(readRegistryValue("System\Color", "Current", "3355443|5592405|7829367|10066329|15658734") & "||||", "|")

            sysColor.BgBody = str2Color(colorlist(0))
            sysColor.BgFrame = str2Color(colorlist(1))
            sysColor.BgItem = str2Color(colorlist(2))
            sysColor.BgItem2 = str2Color(colorlist(3))
            sysColor.FgLabel = str2Color(colorlist(4))

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' wandelt eine ARGB Farbe des System.Drawing.Color Farbsystems in
    ''' einen String um, trennt die einzelnen Anteile mit ";".
    ''' </summary>
    ''' <param name="col">Farbe, die in den String umgewandelt werden
    ''' soll, im Farbsystem System.Drawing.Color mit ARGB Anteile-
    ''' Prozentangaben von 0 - 255</param>
    ''' <returns>Farbdefinition, als String, die in den ARGB-Anteilen
    ''' mit ";" getrennt sind.</returns>
    ''' <remarks>die einzelnen Farbanteile werden nicht geprüft</remarks>
    Public Function ArgbColor2Str(col As Color) As String
        ' The output has the form "A;R;G;B", the form read back by str2ArgbColor. Example:
        ' "255;10;20;30".
        ArgbColor2Str = String.Format("{0};{1};{2};{3}", col.A, col.R, col.G, col.B)
    End Function

    Public Function Color2Rgba(col As Color) As String
        ' ToString uses the current culture, so a decimal comma is turned into a point. Example:
        ' 0,5 becomes 0.5.
        Dim a As String = (col.A / 255).ToString.Replace(",", ".")
        Color2Rgba = String.Format("rgba({0},{1},{2},{3})", col.R, col.G, col.B, a)
    End Function

    ''' <summary>
    ''' wandelt eine RGBa codierte String in ein System.Drawing.Color Wert um
    ''' </summary>
    ''' <param name="rgbaColor">Farbinformation als String, codiert mit RGBa
    ''' also z.B. "rgba(92,12,52,0.22)"</param>
    ''' <returns>System.Drawing.Color oder im Fehlerfall Black.</returns>
    Public Function rgba2Color(rgbaColor As String) As System.Drawing.Color
        Try
            ' Entferne das "rgba(" am Anfang und das ")" am Ende des Strings
            Dim rgbaValues() As String = rgbaColor.Replace("rgba(", "").Replace(")", "").Split(",")

            ' Anything other than exactly four comma-separated parts, such as "rgb(1,2,3)", falls
            ' through to Black.
            If rgbaValues.Length = 4 Then
                Dim red As Integer = Integer.Parse(rgbaValues(0).Trim())
                Dim green As Integer = Integer.Parse(rgbaValues(1).Trim())
                Dim blue As Integer = Integer.Parse(rgbaValues(2).Trim())
                Dim alpha As Double = Double.Parse(rgbaValues(3).Trim(), Globalization.CultureInfo.InvariantCulture)

                ' Alpha is scaled from 0..1 to 0..255. Example: 0.22 gives CInt(56.1) = 56. An
                ' alpha above 1 makes FromArgb throw, and the result is Black.
                Dim alphaByte As Integer = CInt(alpha * 255)

                Return Color.FromArgb(alphaByte, red, green, blue)
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return Color.Black ' Standardfarbe bei ungültigem String
    End Function


    ''' <summary>
    ''' wandelt einen String mit einer ARGB definierten Farbe
    ''' in das System.Drawing.Color - Format um.
    ''' </summary>
    ''' <param name="col">Farbwert im Format "ARGBásólá"</param>
    ''' <returns>Farbwert im Format System.Drawing.Color</returns>
    ''' <remarks>Die einzelnen Farbanteile werden im String mit ";"
    ''' getrennt.</remarks>
    Public Function str2ArgbColor(col As String) As System.Drawing.Color
        Try
            If col = "" Then
                Return Color.FromArgb(255, CInt(Rnd() * 255), CInt(Rnd() * 255), CInt(Rnd() * 255))
            ElseIf InStr(col, ";") Then
                Dim colStr() As String = col.Split(";")
                ' A part above 255 overflows the Byte conversion, and fewer than four parts
                ' overflow the index. Both end in the catch.
                Dim A As Byte = CInt(Val(colStr(0)))
                Dim R As Byte = CInt(Val(colStr(1)))
                Dim G As Byte = CInt(Val(colStr(2)))
                Dim B As Byte = CInt(Val(colStr(3)))
                Return Color.FromArgb(A, R, G, B)
            Else
                Return Color.Transparent
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Color.Black
    End Function

    Public Function getGrayColor(col As Color) As Color
        Try
            ' A quarter of each channel plus 32 keeps the grey between 32 and 223. Example:
            ' (200,100,0) gives 50+25+0+32 = 107.
            Dim G As Integer = CInt(col.R / 4 + col.G / 4 + col.B / 4 + 32)
            Return Color.FromArgb(col.A, G, G, G)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Color.Black
    End Function

    Public Function getKontrast(oldColor As Color) As System.Drawing.Color
        Try

            ' CInt widens the sum first, because adding Bytes alone would overflow. Colours with a
            ' channel sum above 300 get black text. Example: (120,100,90) sums to 310, giving
            ' Black.
            If CInt(oldColor.R) + oldColor.G + oldColor.B > 300 Then
                Return Color.Black
            Else
                Return Color.White
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Color.Black
    End Function

    ''' <summary>
    ''' wandelt einen Farbwert im Format RGB als String
    ''' RRR;GGG;BBB
    ''' in den Color-Typ um
    ''' </summary>
    ''' <param name="col">Farbwert als String im Format
    ''' RRR;GGG;BBB</param>
    ''' <returns>Farbwert als Color-Typ</returns>
    ''' <remarks>Wenn der übergebene String keinem Standard
    ''' entspricht, wird die Farbe SCHWARZ zurück gegeben.</remarks>
    Public Function str2Color(col As String) As System.Drawing.Color
        Try
            If col = "" Then
                ' An empty string gives a new random opaque colour on every call.
                Return Color.FromArgb(255, CInt(Rnd() * 255), CInt(Rnd() * 255), CInt(Rnd() * 255))
            ElseIf InStr(col, ";") Then
                Dim colStr() As String = col.Split(";")
                ' "R;G;B" input is always opaque. Val ignores trailing text, and a part above 255
                ' makes FromArgb throw.
                Return Color.FromArgb(255, CInt(Val(colStr(0))), CInt(Val(colStr(1))), CInt(Val(colStr(2))))
            Else
                ' A plain number is read with red in the low byte, then green, then blue. Example:
                ' 258 gives R=2, G=1, B=0.
                Dim R As Byte = CInt(Long.Parse(col) And 255)
                Dim G As Byte = CInt((Long.Parse(col) And 65280) \ 256)
                Dim B As Byte = CInt((Long.Parse(col) And 16711680) \ 65536)
                Return Color.FromArgb(255, R, G, B)
            End If
        Catch ex As Exception
            ' After a caught exception the function ends without a Return, so the result is the
            ' default Color value.
            storeException(ex, Nothing)
        End Try
    End Function

    Public Function Color2Str(col As Color) As String
        Try
            Return (String.Format("{0};{1};{2}", col.R, col.G, col.B))
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return ""
    End Function

    Public Function ImageFromFile(File As String) As Image
        Try
            Using fs As New FileStream(File, FileMode.Open, FileAccess.Read)
                Dim ms As New MemoryStream()
                fs.CopyTo(ms)
                ms.Position = 0
                Dim tmpImage = Image.FromStream(ms)
                fs.Close()
                Return tmpImage
            End Using
        Catch ex As Exception
            storeException(ex, Nothing)
            Return Nothing
        End Try
    End Function

    Public Function FastBitmapCompare(ByVal bmp1 As Bitmap, ByVal bmp2 As Bitmap) As Single
        Try

            Dim bd1 As System.Drawing.Imaging.BitmapData = bmp1.LockBits(New Rectangle(0, 0, bmp1.Width, bmp1.Height), System.Drawing.Imaging.ImageLockMode.[ReadOnly], System.Drawing.Imaging.PixelFormat.Format24bppRgb)
            Dim bd2 As System.Drawing.Imaging.BitmapData = bmp2.LockBits(New Rectangle(0, 0, bmp2.Width, bmp2.Height), System.Drawing.Imaging.ImageLockMode.[ReadOnly], System.Drawing.Imaging.PixelFormat.Format24bppRgb)
            Dim Scan01 As IntPtr = bd1.Scan0
            Dim Scan02 As IntPtr = bd2.Scan0
            ' Each buffer holds Stride*Height bytes, so the whole locked 24bpp data of every row
            ' is copied and compared.
            Dim data1 As Byte() = New Byte(bd1.Stride * bmp1.Height - 1) {}
            Dim data2 As Byte() = New Byte(bd2.Stride * bmp2.Height - 1) {}
            System.Runtime.InteropServices.Marshal.Copy(Scan01, data1, 0, data1.Length)
            System.Runtime.InteropServices.Marshal.Copy(Scan02, data2, 0, data2.Length)
            bmp1.UnlockBits(bd1)
            bmp2.UnlockBits(bd2)
            Dim dataLength As Integer = If((data1.Length > data2.Length), data2.Length - 1, data1.Length - 1)
            Dim cntr As Integer = 0

            For x As Integer = 0 To dataLength
                '75 = toleranz
                cntr += If((data1(x) > data2(x) - 75) And (data1(x) < data2(x) + 75), 0, 1)
            Next

            Dim Pixels As Integer = If((bmp1.Width > bmp2.Width), bmp2.Width, bmp1.Width) * If((bmp1.Height > bmp2.Height), bmp2.Height, bmp1.Height)
            ' Each differing byte adds 2500/Pixels to the result. Example: two 100x100 images with
            ' 40 differing bytes give 100/10000*40*25 = 10.
            Return CSng(100 / Pixels * CDbl(cntr) * 25)

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        ' After any error the images are reported as 100, the same value as completely different.
        Return 100
    End Function

    Public Function getTransparentImage(ByVal SourceImage As Image, ByVal Transparence As Single) As Image
        Try

            If Not IsNothing(SourceImage) Then
                Dim NewImage As New Bitmap(SourceImage.Width, SourceImage.Height)
                Dim G As Graphics = Graphics.FromImage(NewImage)
                ' Matrix33 scales alpha: 1 keeps the source, 0 makes it fully transparent. The
                ' caller owns the returned bitmap.
                Dim ColorMatrix As New Imaging.ColorMatrix With {
                .Matrix33 = Transparence
                }
                Dim ImgAttribs As New Imaging.ImageAttributes()
                ImgAttribs.SetColorMatrix(ColorMatrix, Imaging.ColorMatrixFlag.[Default], Imaging.ColorAdjustType.Bitmap)
                G.DrawImage(SourceImage, New Rectangle(0, 0, NewImage.Width, NewImage.Height), 0, 0, SourceImage.Width, SourceImage.Height,
                GraphicsUnit.Pixel, ImgAttribs)
                G.Dispose()
                Return NewImage
            Else
                Return Nothing
            End If

        Catch ex As Exception
            storeException(ex, Nothing)
            getTransparentImage = Nothing
        End Try
    End Function
    Public Function getBleachImage(ByVal SourceImage As Image, ByVal Bleachfactor As Single) As Image
        Try

            If Not IsNothing(SourceImage) Then
                Dim NewImage As New Bitmap(SourceImage.Width, SourceImage.Height)
                Dim G As Graphics = Graphics.FromImage(NewImage)
                Dim Matrix As Single()()
                ' In GDI+ rows 0 to 3 hold the R, G, B and A inputs and row 4 adds a constant.
                ' Every channel therefore gains Bleachfactor times the other channels plus alpha.
                ' Example: factor 0.2 and opaque (0.5,0,0) give (0.7,0.3,0.3). A factor of 0
                ' leaves the image unchanged.
                Matrix = New Single()() {New Single() {1.0F, Bleachfactor, Bleachfactor, 0, 0},
                New Single() {Bleachfactor, 1.0F, Bleachfactor, 0, 0},
                New Single() {Bleachfactor, Bleachfactor, 1.0F, 0, 0},
                New Single() {Bleachfactor, Bleachfactor, Bleachfactor, 1.0F, 0},
                New Single() {0, 0, 0, 0, 1}}
                Dim ColorMatrix As New Imaging.ColorMatrix(Matrix)
                Dim ImgAttribs As New Imaging.ImageAttributes()
                ImgAttribs.SetColorMatrix(ColorMatrix, Imaging.ColorMatrixFlag.[Default], Imaging.ColorAdjustType.Bitmap)
                G.DrawImage(SourceImage, New Rectangle(0, 0, NewImage.Width, NewImage.Height), 0, 0, SourceImage.Width, SourceImage.Height, GraphicsUnit.Pixel, ImgAttribs)
                G.Dispose()
                Return NewImage
            Else
                Return Nothing
            End If

        Catch ex As Exception
            storeException(ex, Nothing)
            getBleachImage = Nothing
        End Try
    End Function

    Friend Function getSlideColor(Farbe1 As Color, Farbe2 As Color, SlideVal As Single) As Color
        Try
            Dim R(2) As Integer
            Dim G(2) As Integer
            Dim B(2) As Integer

            R(1) = CInt(Farbe1.R)
            G(1) = CInt(Farbe1.G)
            B(1) = CInt(Farbe1.B)
            R(2) = CInt(Farbe2.R)
            G(2) = CInt(Farbe2.G)
            B(2) = CInt(Farbe2.B)

            ' Each channel slides from Farbe1 to Farbe2, so SlideVal 0 gives Farbe1. Example: R 200
            ' and 100 at SlideVal 0 give 200. The result is always opaque.

            R(0) = CInt(R(1) + (R(2) - R(1)) * SlideVal)
            G(0) = CInt(G(1) + (G(2) - G(1)) * SlideVal)
            B(0) = CInt(B(1) + (B(2) - B(1)) * SlideVal)

            setLimit(R(0), 0, 255)
            setLimit(G(0), 0, 255)
            setLimit(B(0), 0, 255)

            getSlideColor = Color.FromArgb(R(0), G(0), B(0))
        Catch ex As Exception
            storeException(ex, Nothing)
            Return Color.Transparent
        End Try
    End Function

    Friend Function getStrongColor(Col As Color, beam As Single) As Color
        Try
            Dim R, G, B As Byte
            R = Col.R
            G = Col.G
            B = Col.B
            setLimit(beam, -1, 1)
            If beam > 0 Then
                ' Positive beam moves each channel toward 255 and negative beam toward 0. Example:
                ' R=100 with beam 0.5 adds CByte(77.5) = 78, giving 178. Alpha is dropped, so the
                ' result is opaque.
                R += CByte((255 - R) * beam)
                G += CByte((255 - G) * beam)
                B += CByte((255 - B) * beam)
            Else
                R -= CByte(R * -beam)
                G -= CByte(G * -beam)
                B -= CByte(B * -beam)
            End If
            Return Color.FromArgb(R, G, B)
        Catch ex As Exception
            storeException(ex, Nothing)
            Return Color.Transparent
        End Try
    End Function

    ''' <summary>
    ''' Colours of the current scheme as CSS colours ("#RRGGBB") for the web pages.
    ''' </summary>
    Public ReadOnly Property ColBgBody As String
        Get
            Return Color2HashColor(sysColor.BgBody)
        End Get
    End Property
    Public ReadOnly Property ColBgFrame As String
        Get
            Return Color2HashColor(sysColor.BgFrame)
        End Get
    End Property
    Public ReadOnly Property ColBgItem As String
        Get
            Return Color2HashColor(sysColor.BgItem)
        End Get
    End Property
    Public ReadOnly Property ColBgItem2 As String
        Get
            Return Color2HashColor(sysColor.BgItem2)
        End Get
    End Property
    Public ReadOnly Property ColFgLabel As String
        Get
            Return Color2HashColor(sysColor.FgLabel)
        End Get
    End Property

    ''' <summary>
    ''' A number as JavaScript literal: decimal point whatever the culture, e.g. 20.5.
    ''' </summary>
    Friend Function Single2String(Value As Single) As String
        Return Value.ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    Friend Function Color2HashColor(col As Color) As String
        ' The output has the form "#RRGGBB", and alpha is dropped.
        Return String.Format("#{0:X2}{1:X2}{2:X2}", col.R, col.G, col.B)
    End Function

    Friend Function Color2HashColor(col As Color, alpha As Integer) As String
        Dim A0 As Single = CSng(alpha / 255)
        ' The alpha value is written with invariant culture and three decimals.
        Return String.Format("rgba({0},{1},{2},{3})", col.R, col.G, col.B, A0.ToString("0.000", System.Globalization.CultureInfo.InvariantCulture))
    End Function

    Friend Function Color2Rgba(col As Color, Delimiter As String) As String
        ' The delimiter goes between all four parts. Alpha runs 0..1 with three decimals in
        ' invariant culture.
        Return String.Format("rgba({0}{1}{2}{3}{4}{5}{6})", col.R, Delimiter, col.G, Delimiter, col.B, Delimiter, (col.A / 255).ToString("0.000", System.Globalization.CultureInfo.InvariantCulture))
    End Function

    Public Function getSMController(ByVal IP As System.Net.IPAddress) As clSMController
        Try
            Dim str As String = IP.ToString
            ' The shortest IPv4 text is 7 characters. Shorter text, such as "::1", is treated as
            ' the local machine.
            If str.Length < 7 Then
                Return New clSMController With {.Name = "localhost", .Activ = True}
            Else
                For Each cl In modGlobals.SMController
                    If String.IsNullOrWhiteSpace(cl.IP) Then Continue For
                    If cl.IP = str Then Return cl
                Next
                ' An address that is not in the list still gets a new instance, never Nothing.
                Return New clSMController(IP.ToString)
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Sucht nach einem ESP Gerät mit ausgewähltem Station Name
    ''' </summary>
    ''' <param name="Host">Station Name des Gerätes</param>
    ''' <returns>instance clSMController oder Nothing</returns>
    Public Function getSMController(Host As String) As clSMController
        Try
            ' The station name matches exactly; else Like with a trailing "*" is a prefix match on
            ' the IP field. Wildcard characters in Host also act as patterns, and the first match wins.
            Return (From itm In modGlobals.SMController Where itm.Name = Host OrElse itm.IP Like Host & "*").FirstOrDefault
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Sucht nach ESP Geräten mit einem ausgewähltem Aktornamen.
    ''' An- und abmeldung notwendig !
    ''' </summary>
    ''' <param name="AktorName">Name des gesuchten Aktors</param>
    ''' <returns>instance clSMController oder Nothing</returns>
    Public Function getSMController4AktorName(AktorName As String) As clSMController
        Try
            ' Only the argument is lowered, so a stored name matches only if it is already lower
            ' case. A Nothing argument throws and returns Nothing.
            Return (From itm In modGlobals.SMController Where itm.AktorName = AktorName.ToLower).FirstOrDefault
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Sucht nach ESP Geräten mit einem ausgewähltem Sensornamen.
    ''' An- und abmeldung notwendig !
    ''' </summary>
    ''' <param name="SensorName">Name des gesuchten Sensors</param>
    ''' <returns>instance clSMController oder Nothing</returns>
    Public Function getSMController4SensorName(SensorName As String) As clSMController
        Try
            Return (From itm In modGlobals.SMController Where itm.SensorName = SensorName.ToLower).FirstOrDefault
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' ermittelt alle devices, die Audio unterstützen, als Liste von Namen
    ''' </summary>
    ''' <returns>Liste mit Namen</returns>
    Public Function getAudioDeviceList(Optional includeSystemDevices As Boolean = True) As List(Of String)
        Dim NameList As New List(Of String)
        Try

            If Not (modGlobals.SMController Is Nothing) Then
                ' Audio, Lucy and ChromeCast controllers are all listed by Name.
                NameList.AddRange((From ctrl In modGlobals.SMController Where ctrl.SMType = eESPType.SMAudio OrElse ctrl.SMType = eESPType.SMLucy OrElse ctrl.SMType = eESPType.GoogleChromeCast).Select(Function(ctrl) ctrl.Name))
                NameList.Sort()
            End If

            If includeSystemDevices Then
                Using devices As MMDeviceCollection = CSCore.CoreAudioAPI.MMDeviceEnumerator.EnumerateDevices(CSCore.CoreAudioAPI.DataFlow.Render, CSCore.CoreAudioAPI.DeviceState.Active)

                    For Each sysDev In devices
                        ' Inserting at index 0 places the system devices before the sorted
                        ' controllers, in reverse enumeration order.
                        NameList.Insert(0, sysDev.FriendlyName)
                        sysDev.Dispose()
                    Next
                End Using
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return NameList
    End Function

    ''' <summary>
    ''' Lucy Geräte sind pingable !!!
    ''' </summary>
    Public Function getLucyDeviceList() As List(Of String)
        Dim ret As New List(Of String)
        Try
            If Not modGlobals.SMController Is Nothing Then
                For Each ctrl In modGlobals.SMController
                    ' Only SMLucy controllers are listed, sorted by name.
                    If ctrl.SMType = eESPType.SMLucy Then ret.Add(ctrl.Name)
                Next
                ret.Sort()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return ret
    End Function


#Region "Exceptions"
    ''' <summary>
    ''' Set while an exception is being stored on this thread, so a failure inside the reporting
    ''' is not reported again.
    ''' </summary>
    <ThreadStatic> Private m_inStoreException As Boolean
    Private ReadOnly m_ExceptionFileLock As New Object

    Public Sub storeException(ex As Exception)
        storeException(ex, Nothing)
    End Sub

    ''' <summary>
    ''' Stores an exception with an optional hint where it came from. The short text goes to the
    ''' error list of the IO report (during boot to ExceptionList, which MainInit hands over); the
    ''' full text with stack trace goes to ExceptionFile when writing to the file is switched on.
    ''' </summary>
    Public Sub storeException(ex As Exception, info As String)
        If ex Is Nothing Then Exit Sub
        Dim txt As String = If(bShowExceptionLong, ex.ToString, ex.Message)
        If Not String.IsNullOrEmpty(info) Then txt = $"{info}: {txt}"
        Dim fileTxt As String = If(String.IsNullOrEmpty(info), ex.ToString, $"{info}: {ex}")
        writeException(txt, fileTxt)
    End Sub

    Public Sub storeException(msg As String)
        writeException(msg, msg)
    End Sub

    Private Sub writeException(txt As String, fileTxt As String)
        If m_inStoreException Then Exit Sub
        m_inStoreException = True
        Try
            Dim line As String = $"{Format(Now, ProtocolTimeFormat)} {txt}"
            Debug.WriteLine(line)

            Dim report As csOptionIOReport = Nothing
            If public_frmOption IsNot Nothing Then report = public_frmOption.ctrOptionIOReport
            If SystemBoot OrElse report Is Nothing OrElse Not report.IsHandleCreated Then
                ' Kept until MainInit moves the list to the IO report; only the first
                ' ExceptionListMax entries are kept.
                SyncLock ExceptionList
                    If ExceptionList.Count < ExceptionListMax Then ExceptionList.Add(line)
                End SyncLock
            ElseIf report.InvokeRequired Then
                report.BeginInvoke(Sub()
                                       m_inStoreException = True
                                       Try
                                           report.addErrorCmd(line)
                                       Finally
                                           m_inStoreException = False
                                       End Try
                                   End Sub)
            Else
                report.addErrorCmd(line)
            End If

            If bWriteException2File AndAlso Not String.IsNullOrEmpty(ExceptionFile) Then
                SyncLock m_ExceptionFileLock
                    IO.File.AppendAllText(ExceptionFile, $"{Format(Now, "yyyy-MM-dd HH:mm:ss")} {fileTxt}{vbCrLf}")
                End SyncLock
            End If
        Catch
            ' reporting an error never throws
        Finally
            m_inStoreException = False
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Brings the main strip, the active module form and the info form to the front, in this
    ''' order, so the info form ends on top of the module form.
    ''' </summary>
    Public Sub ApplicationBringToFront()
        Try
            If public_frmMain IsNot Nothing Then public_frmMain.BringToFront()
            If ActivMainForm IsNot Nothing Then ActivMainForm.BringToFront()
            If public_frmInfo IsNot Nothing Then public_frmInfo.BringToFront()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' KeyPress filter: digits, control keys (e.g. Backspace) and the characters in Allowed pass,
    ''' every other key is swallowed.
    ''' </summary>
    Public Sub onlyNumeric(e As KeyPressEventArgs, Allowed As String)
        Try
            If Char.IsDigit(e.KeyChar) OrElse Char.IsControl(e.KeyChar) Then Exit Sub
            If Allowed IsNot Nothing AndAlso Allowed.Contains(e.KeyChar) Then Exit Sub
            e.Handled = True
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the address in the default browser.
    ''' </summary>
    Public Sub link2WebSite(Url As String)
        Try
            Process.Start(New ProcessStartInfo(Url) With {.UseShellExecute = True})
        Catch ex As Exception
            storeException(ex, Url)
        End Try
    End Sub

    ''' <summary>
    ''' A click on the sorted column reverses the order, a click on another column sorts it
    ''' ascending.
    ''' </summary>
    Public Sub LV_ColumnClick(LV As ListView, Sorter As ListViewColumnSorter, e As ColumnClickEventArgs)
        Try
            If e.Column = Sorter.SortColumn Then
                Sorter.Order = If(Sorter.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
            Else
                Sorter.SortColumn = e.Column
                Sorter.Order = SortOrder.Ascending
            End If
            LV.ListViewItemSorter = Sorter
            LV.Sort()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for a file name and saves the lines of the list box to it.
    ''' </summary>
    Public Sub SaveDialogListBox(Lst As csListBox, Filter As String, FileName As String)
        Try
            Using dlg As New SaveFileDialog With {.Filter = Filter,
                                                  .FileName = FileName,
                                                  .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments}
                If dlg.ShowDialog <> DialogResult.OK Then Exit Sub
                IO.File.WriteAllLines(dlg.FileName, Lst.Lines)
            End Using
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The cell of the panel that holds the point (client coordinates of the panel); column and
    ''' row are -1 where the point lies outside the cells.
    ''' </summary>
    Friend Function getPanelCellPosition(Panel As TableLayoutPanel, pt As Point) As TableLayoutPanelCellPosition
        Dim Column As Integer = -1, Row As Integer = -1
        Try
            Dim Pos As Integer = 0
            Dim Widths As Integer() = Panel.GetColumnWidths
            For i As Integer = 0 To Widths.Length - 1
                If pt.X >= Pos AndAlso pt.X < Pos + Widths(i) Then Column = i : Exit For
                Pos += Widths(i)
            Next
            Pos = 0
            Dim Heights As Integer() = Panel.GetRowHeights
            For i As Integer = 0 To Heights.Length - 1
                If pt.Y >= Pos AndAlso pt.Y < Pos + Heights(i) Then Row = i : Exit For
                Pos += Heights(i)
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return New TableLayoutPanelCellPosition(Column, Row)
    End Function

    ''' <summary>
    ''' True if the stream address belongs to one of the favourite stations.
    ''' </summary>
    Friend Function isRadioFavorit(Url As String) As Boolean
        Try
            Return RadioFavorits.Any(Function(f) f.url = Url)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' The address of the favourite after the one with this address; after the last one comes
    ''' the first again. Nothing without favourites.
    ''' </summary>
    Friend Function getNextRadioFavorit(Url As String) As String
        Try
            If RadioFavorits.Count = 0 Then Return Nothing
            Dim i As Integer = RadioFavorits.FindIndex(Function(f) f.url = Url)
            Return RadioFavorits((i + 1) Mod RadioFavorits.Count).url
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs Callback once after Interval ms on the UI thread.
    ''' </summary>
    Friend Sub TimerOnce(Interval As Integer, Callback As Action)
        Try
            Dim t As New Timer With {.Interval = Interval}
            AddHandler t.Tick, Sub(sender As Object, e As EventArgs)
                                   t.Stop()
                                   t.Dispose()
                                   Try
                                       Callback()
                                   Catch ex As Exception
                                       storeException(ex, Nothing)
                                   End Try
                               End Sub
            t.Start()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Milliseconds from now to the next midnight, e.g. 3,600,000 at 23:00:00.
    ''' </summary>
    Friend Function getMilliSecondsToMidnight() As Integer
        Return CInt((Today.AddDays(1) - Now).TotalMilliseconds)
    End Function

    ''' <summary>
    ''' Returns WeekDay Montag = 0. On a holiday the weekday set for holidays (TimeProgHoliday)
    ''' is returned, so time programs treat the holiday like that day.
    ''' </summary>
    Friend Function getWeekDay() As Integer
        If isHoliday() Then Return TimeProgHoliday
        Return (7 + CInt(Now.DayOfWeek) - 1) Mod 7
    End Function

    ''' <summary>
    ''' Sets the folders the program takes its files from: next to the executable.
    ''' </summary>
    Public Sub setAppSourcePath()
        Try
            IO.Directory.SetCurrentDirectory(Application.StartupPath)
            ApplicationScriptPath = IO.Path.Combine(Application.StartupPath, "Script")
            ApplicationPatchPath = IO.Path.Combine(Application.StartupPath, "Patches")
            HttpFilePath = ApplicationScriptPath
            ESPUpdatePath = IO.Path.Combine(Application.StartupPath, "ESPupdate")
            setIconPath()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Public Sub setIconPath()
        Try
            IconPath = IO.Path.Combine(Application.StartupPath, "Icons")
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

End Module
