' Stand-in for Accord.Video (MJPEGStream, NewFrameEventArgs; not served here), doing the real work
' through the MJPEG reader of the AForge.Video stand-in: reads the multipart/x-mixed-replace HTTP
' stream with the given login, decodes each JPEG and raises NewFrame on a background thread.
Imports System.Drawing

Namespace Accord.Video

    Public Class NewFrameEventArgs
        Inherits EventArgs

        Public Sub New(frame As Bitmap)
            Me.Frame = frame
        End Sub

        Public ReadOnly Property Frame As Bitmap
    End Class

    Public Delegate Sub NewFrameEventHandler(sender As Object, eventArgs As NewFrameEventArgs)

    Public Class MJPEGStream
        Inherits Global.AForge.Video.MjpegReader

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

End Namespace
