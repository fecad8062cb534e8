' Stand-in for NAudio.Lame (LAME MP3 encoder for NAudio, not served here; its native lame DLLs are
' Windows only). Only the members DalmeRex (005) and the SpeechServer (006) call. The PCM written
' to it is kept in a WAV file beside the output and encoded on Close by Debian's `lame` program
' (apt-get install lame).
Imports System.Diagnostics
Imports NAudio.Wave

Namespace NAudio.Lame

    Public Enum LAMEPreset
        V1 = 1
    End Enum

    Public Class LameMP3FileWriter
        Inherits System.IO.Stream

        Private ReadOnly m_OutFile As String
        Private ReadOnly m_WavFile As String
        Private ReadOnly m_Preset As LAMEPreset
        Private m_Writer As WaveFileWriter

        ''' <summary>
        ''' The MP3 file appears only when the writer is closed: until then the PCM sits in a
        ''' .pcm.wav file beside it, whereas NAudio.Lame creates the output file here and encodes
        ''' while data is written.
        ''' </summary>
        Public Sub New(outFileName As String, format As WaveFormat, quality As LAMEPreset)
            m_OutFile = System.IO.Path.GetFullPath(outFileName)
            m_WavFile = m_OutFile & ".pcm.wav"
            m_Preset = quality
            m_Writer = New WaveFileWriter(m_WavFile, format)
        End Sub

        Public Overrides ReadOnly Property CanRead As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property CanSeek As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property CanWrite As Boolean
            Get
                Return m_Writer IsNot Nothing
            End Get
        End Property

        Public Overrides ReadOnly Property Length As Long
            Get
                Throw New NotSupportedException()
            End Get
        End Property

        Public Overrides Property Position As Long
            Get
                Throw New NotSupportedException()
            End Get
            Set(value As Long)
                Throw New NotSupportedException()
            End Set
        End Property

        Public Overrides Sub Write(buffer() As Byte, offset As Integer, count As Integer)
            m_Writer.Write(buffer, offset, count)
        End Sub

        Public Overrides Sub Flush()
            If m_Writer IsNot Nothing Then m_Writer.Flush()
        End Sub

        Public Overrides Function Read(buffer() As Byte, offset As Integer, count As Integer) As Integer
            Throw New NotSupportedException()
        End Function

        Public Overrides Function Seek(offset As Long, origin As System.IO.SeekOrigin) As Long
            Throw New NotSupportedException()
        End Function

        Public Overrides Sub SetLength(value As Long)
            Throw New NotSupportedException()
        End Sub

        ''' <summary>
        ''' Encoding runs once, on the first disposal; if lame exits with an error, an IOException
        ''' comes out of Close or Dispose.
        ''' </summary>
        Protected Overrides Sub Dispose(disposing As Boolean)
            Try
                If disposing AndAlso m_Writer IsNot Nothing Then
                    m_Writer.Dispose()
                    m_Writer = Nothing
                    Encode()
                End If
            Finally
                MyBase.Dispose(disposing)
            End Try
        End Sub

        ''' <summary>Runs `lame --quiet -V n pcm.wav out.mp3` and removes the PCM file.</summary>
        Private Sub Encode()
            Try
                Dim psi As New ProcessStartInfo("lame") With {
                    .Arguments = "--quiet -V " & CInt(m_Preset).ToString() & " """ & m_WavFile & """ """ & m_OutFile & """",
                    .UseShellExecute = False,
                    .CreateNoWindow = True,
                    .RedirectStandardError = True}
                Using p As Process = Process.Start(psi)
                    Dim err As String = p.StandardError.ReadToEnd()
                    p.WaitForExit()
                    If p.ExitCode <> 0 Then Throw New System.IO.IOException("lame: " & err)
                End Using
            Finally
                If System.IO.File.Exists(m_WavFile) Then System.IO.File.Delete(m_WavFile)
            End Try
        End Sub
    End Class
End Namespace
