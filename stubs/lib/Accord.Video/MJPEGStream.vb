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
        Private ReadOnly m_reader As Global.AForge.Video.MjpegReader

        Public Event NewFrame As NewFrameEventHandler

        Public Sub New()
            m_reader = New Global.AForge.Video.MjpegReader(Sub(frame) RaiseEvent NewFrame(Me, New NewFrameEventArgs(frame)))
        End Sub

        Public Sub New(source As String)
            Me.New()
            Me.Source = source
        End Sub

        Public Property Source As String
            Get
                Return m_reader.Source
            End Get
            Set(value As String)
                m_reader.Source = value
            End Set
        End Property

        Public Property Login As String
            Get
                Return m_reader.Login
            End Get
            Set(value As String)
                m_reader.Login = value
            End Set
        End Property

        Public Property Password As String
            Get
                Return m_reader.Password
            End Get
            Set(value As String)
                m_reader.Password = value
            End Set
        End Property

        Public ReadOnly Property IsRunning As Boolean
            Get
                Return m_reader.IsRunning
            End Get
        End Property

        Public Sub Start()
            m_reader.Start()
        End Sub

        Public Sub SignalToStop()
            m_reader.SignalToStop()
        End Sub
    End Class

End Namespace
