' Shows a read-only, unwrapped log of text lines in a rich text box. Both Add overloads do nothing
' while PauseLayout is set. Otherwise they append each line that passes the semicolon-separated
' Filter, trim the oldest lines once Capacity is exceeded, and can scroll to the end. Filter
' entries that contain an asterisk must match the whole line as a wildcard pattern, while other
' entries match as substrings. Exceptions in any step are passed to storeException instead of
' being raised.
Imports System.Text.RegularExpressions

Public Class csListBox
    Inherits RichTextBox

    Public Property Capacity As Integer = 200
    Public Property EnsureLastItemVisible As Boolean = True
    Public Property PauseLayout As Boolean = False
    Public Property Filter As String = ""

    Public Sub New()
        Me.BorderStyle = BorderStyle.None
        Me.WordWrap = False
        Me.ReadOnly = True
        MyBase.BackColor = SystemColors.Window ' oh... I can't state that a readonly RTB has no background...
    End Sub

    Public Sub Add(Text As String)
        Try
            If PauseLayout Then
                Return
            End If
            If Not isInFilter(Text) Then
                Return
            End If
            ' Lines is empty only while the box is empty, so the first entry gets no leading
            ' newline.
            If Me.Lines.Length > 0 Then
                Me.AppendText(Environment.NewLine)
            End If
            Me.AppendText(Text)
            ' With the default Capacity of 200, adding the 201st line removes the 20 oldest lines
            ' and leaves 181, so trimming happens in batches rather than on every add.
            If Me.Lines.Length > Capacity Then
                'At last we should have some to do with System.Collections.Generic.List(Of String)
                Dim NewLines As List(Of String) = Me.Lines.ToList
                NewLines.RemoveRange(0, Capacity / 10)
                Me.Lines = NewLines.ToArray
                ' Putting the caret at the end lets ScrollToCaret below bring the newest line into
                ' view.
                Me.SelectionStart = Me.TextLength
            End If
            If EnsureLastItemVisible Then
                Me.ScrollToCaret()
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Public Sub Add(Text As IEnumerable(Of String))
        Try
            If PauseLayout Then
                Return
            End If
            For Each l As String In Text
                If isInFilter(l) Then
                    If Me.Lines.Length > 0 Then
                        Me.AppendText(Environment.NewLine)
                    End If
                    Me.AppendText(l)
                End If
            Next
            ' Trimming runs once, after the whole batch has been appended, and removes Capacity/10
            ' lines, the same amount as a single-line Add.
            If Me.Lines.Length > Capacity Then
                'At last we should have some to do with System.Collections.Generic.List(Of String)
                Dim NewLines As List(Of String) = Me.Lines.ToList
                NewLines.RemoveRange(0, Capacity / 10)
                Me.Lines = NewLines.ToArray
                Me.SelectionStart = Me.TextLength
            End If
            If EnsureLastItemVisible Then
                Me.ScrollToCaret()
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Function isInFilter(ByVal Text As String) As Boolean
        Try
            ' An empty or blank Filter lets every line through.
            If String.IsNullOrEmpty(Me.Filter.Trim) Then Return True
            'check filter to decide if text should be ignored
            'if found, suppress text, or allow text
            For Each fl As String In Me.Filter.Split(";"c)
                If fl.Trim <> "" Then
                    If TextLike(Text, fl.Trim) Then
                        Return True
                    End If
                End If
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
        Return False
    End Function

    Private Function TextLike(Text As String, Pattern As String) As Boolean
        Try
            ' filter with asterisks needs regex
            If Pattern.Contains("*") Then
                Pattern = "^" & Regex.Escape(Pattern).Replace("\*", ".*") & "$"
                Return Regex.IsMatch(Text, Pattern)
            Else
                ' filter without astericks
                Return Text.Contains(Pattern)
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
        Return False
    End Function

End Class
