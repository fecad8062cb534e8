' Intercepts the Tab key in the editor control so that it cycles the selection through the entries
' of m_ObjectListFromPoint and redraws m_PicBox; every other key goes to the base handling.
Imports System.Drawing.Drawing2D

Partial Public Class csGrafikEditor
    Inherits System.Windows.Forms.UserControl

    Private WithEvents chk_SelectRaum As CheckBox
    Private WithEvents chk_SelectGrafik As CheckBox
    Private WithEvents chk_SelectFenster As CheckBox
    Private WithEvents chk_SelectLicht As CheckBox
    Private WithEvents chk_Selection As CheckBox
    Private WithEvents chk_Public As CheckBox
    Private WithEvents Label7 As Label

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        If keyData = Keys.Tab Then
            If m_ObjectListFromPoint IsNot Nothing Then
                For i As Integer = 0 To m_ObjectListFromPoint.Count - 1
                    If m_ObjectListFromPoint(i).Selected Then
                        ' Wraps around: with 3 entries and index 2 selected, index 0 becomes
                        ' selected; only the first selected entry found is moved.
                        Dim nextIndex As Integer = If(i = m_ObjectListFromPoint.Count - 1, 0, i + 1)
                        m_ObjectListFromPoint(i).Selected = False
                        m_ObjectListFromPoint(nextIndex).Selected = True
                        m_PicBox.Invalidate()
                        Exit For
                    End If
                Next
            End If
            ' Returning True consumes Tab even when the list is Nothing or nothing is selected, so
            ' Tab never moves focus.
            Return True
        Else
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If
    End Function

#Region "Templates"
#End Region

#Region "Eigenschaften"

    Private WithEvents m_PicBox As PictureBox


#End Region


End Class
