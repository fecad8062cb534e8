' Stand-in for AForge.Video (MJPEGStream, NewFrameEventArgs; not served here), doing the real work:
' reads a multipart/x-mixed-replace MJPEG stream over HTTP with the given login, decodes each JPEG
' part and raises NewFrame on a background thread until SignalToStop. The reader (MjpegReader) is
' shared with the Accord.Video stand-in.
Imports System.Drawing
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading

Namespace AForge.Video

    Public Class NewFrameEventArgs
        Inherits EventArgs

        Public Sub New(frame As Bitmap)
            Me.Frame = frame
        End Sub

        Public ReadOnly Property Frame As Bitmap
    End Class

    Public Delegate Sub NewFrameEventHandler(sender As Object, eventArgs As NewFrameEventArgs)

    Public Class MJPEGStream
        Inherits MjpegReader

        Public Event NewFrame As NewFrameEventHandler

        Public Sub New()
        End Sub

        Public Sub New(source As String)
            Me.Source = source
        End Sub

        Protected Overrides Sub OnFrame(frame As Bitmap)
            RaiseEvent NewFrame(Me, New NewFrameEventArgs(frame))
        End Sub
    End Class

    ''' <summary>
    ''' Reads one MJPEG stream on its own background thread. Each part of the multipart body is read
    ''' by its Content-Length header, or up to the next boundary line without one; the part's bytes
    ''' are decoded as an image and handed to OnFrame, then disposed. A failed connection is
    ''' retried every second until SignalToStop. The MJPEGStream stand-ins of AForge.Video and
    ''' Accord.Video inherit it and raise their own NewFrame from OnFrame.
    ''' </summary>
    Public MustInherit Class MjpegReader
        Private ReadOnly m_stop As New ManualResetEvent(False)
        Private m_thread As Thread
        Private m_response As WebResponse

        Public Property Source As String
        Public Property Login As String
        Public Property Password As String

        Protected MustOverride Sub OnFrame(frame As Bitmap)

        Public ReadOnly Property IsRunning As Boolean
            Get
                Dim t = m_thread
                Return t IsNot Nothing AndAlso t.IsAlive
            End Get
        End Property

        Public Sub Start()
            If IsRunning Then Return
            If String.IsNullOrEmpty(Source) Then Throw New ArgumentException("Video source is not specified.")
            m_stop.Reset()
            m_thread = New Thread(AddressOf WorkerThread) With {.IsBackground = True, .Name = "MJPEGStream " & Source}
            m_thread.Start()
        End Sub

        Public Sub SignalToStop()
            m_stop.Set()
            Try
                m_response?.Close()
            Catch
            End Try
        End Sub

        Private Sub WorkerThread()
            While Not m_stop.WaitOne(0)
                Try
                    Dim req = DirectCast(WebRequest.Create(Source), HttpWebRequest)
                    If Not String.IsNullOrEmpty(Login) Then
                        req.Credentials = New NetworkCredential(Login, Password)
                        req.PreAuthenticate = True
                        req.Headers(HttpRequestHeader.Authorization) = "Basic " & Convert.ToBase64String(Encoding.UTF8.GetBytes(Login & ":" & Password))
                    End If
                    req.Timeout = 10000
                    req.ReadWriteTimeout = 10000
                    Using resp = req.GetResponse()
                        m_response = resp
                        Dim type = resp.ContentType
                        Dim i = type.IndexOf("boundary=", StringComparison.OrdinalIgnoreCase)
                        If i < 0 Then Throw New InvalidDataException("No multipart boundary in content type " & type)
                        Dim boundary = type.Substring(i + 9).Split(";"c)(0).Trim().Trim(""""c)
                        If Not boundary.StartsWith("--") Then boundary = "--" & boundary
                        ReadParts(New BufferedStream(resp.GetResponseStream()), Encoding.ASCII.GetBytes(boundary))
                    End Using
                Catch ex As Exception
                    ' Reconnect after a short pause unless stopped.
                End Try
                m_response = Nothing
                m_stop.WaitOne(1000)
            End While
        End Sub

        Private Sub ReadParts(stream As Stream, boundary As Byte())
            ' Skip to the first boundary line.
            Dim line As String
            Do
                line = ReadLine(stream)
                If line Is Nothing Then Return
            Loop Until line.StartsWith(Encoding.ASCII.GetString(boundary))
            While Not m_stop.WaitOne(0)
                ' Part headers up to the empty line.
                Dim length = -1
                Do
                    line = ReadLine(stream)
                    If line Is Nothing Then Return
                    If line.StartsWith("content-length:", StringComparison.OrdinalIgnoreCase) Then Integer.TryParse(line.Substring(15).Trim(), length)
                Loop Until line.Length = 0
                Dim data As Byte()
                If length >= 0 Then
                    data = New Byte(length - 1) {}
                    Dim got = 0
                    While got < length
                        Dim n = stream.Read(data, got, length - got)
                        If n <= 0 Then Return
                        got += n
                    End While
                    ' Rest of the line and the next boundary line.
                    Do
                        line = ReadLine(stream)
                        If line Is Nothing Then Return
                    Loop Until line.StartsWith(Encoding.ASCII.GetString(boundary))
                Else
                    data = ReadToBoundary(stream, boundary)
                    If data Is Nothing Then Return
                End If
                Dim frame As Bitmap = Nothing
                Try
                    frame = New Bitmap(New MemoryStream(data))
                Catch
                    ' A part that is no image is skipped.
                End Try
                If frame IsNot Nothing Then
                    Try
                        OnFrame(frame)
                    Finally
                        frame.Dispose()
                    End Try
                End If
            End While
        End Sub

        ''' <summary>Bytes up to the next CRLF + boundary line (which is consumed); Nothing at the end of the stream.</summary>
        Private Shared Function ReadToBoundary(stream As Stream, boundary As Byte()) As Byte()
            Dim ms As New MemoryStream
            Dim marker = New Byte() {13, 10}.Concat(boundary).ToArray()
            Dim matched = 0
            Do
                Dim b = stream.ReadByte()
                If b < 0 Then Return Nothing
                ms.WriteByte(CByte(b))
                If b = marker(matched) Then
                    matched += 1
                    If matched = marker.Length Then
                        ReadLine(stream)
                        Dim all = ms.ToArray()
                        Return all.Take(all.Length - marker.Length).ToArray()
                    End If
                Else
                    matched = If(b = marker(0), 1, 0)
                End If
            Loop
        End Function

        ''' <summary>One line without its CR/LF; Nothing at the end of the stream.</summary>
        Private Shared Function ReadLine(stream As Stream) As String
            Dim sb As New StringBuilder
            Do
                Dim b = stream.ReadByte()
                If b < 0 Then Return If(sb.Length > 0, sb.ToString(), Nothing)
                If b = 10 Then Return sb.ToString().TrimEnd(ChrW(13))
                sb.Append(ChrW(b))
            Loop
        End Function
    End Class

End Namespace
