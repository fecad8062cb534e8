Imports System.Collections
Imports System.Windows.Forms
Imports System.Globalization

''' <summary>
''' This class is an implementation of the 'IComparer' interface.
''' </summary>
Public Class ListViewColumnSorter
    Implements IComparer

    ''' <summary>
    ''' Specifies the column to be sorted
    ''' </summary>
    Public Property SortColumn As Integer = 0

    ''' <summary>
    ''' Specifies the order in which to sort (i.e. 'Ascending').
    ''' </summary>
    Public Property Order As SortOrder = SortOrder.None

    ''' <summary>
    ''' This method is inherited from the IComparer interface.  It compares the two objects passed using a case insensitive comparison.
    ''' </summary>
    ''' <param name="x">First object to be compared</param>
    ''' <param name="y">Second object to be compared</param>
    ''' <returns>The result of the comparison. "0" if equal, negative if 'x' is less than 'y' and positive if 'x' is greater than 'y'</returns>
    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
        ' With no sort order set, every pair compares as equal.
        If Order = SortOrder.None Then Return 0
        Try
            Dim itemX As ListViewItem = CType(x, ListViewItem)
            Dim itemY As ListViewItem = CType(y, ListViewItem)

            Dim result As Integer

            ' On the first column of a checkbox list, unchecked items come before checked ones
            ' (False is less than True), and the item text breaks ties.
            If SortColumn = 0 AndAlso itemX.ListView IsNot Nothing AndAlso itemX.ListView.CheckBoxes Then
                result = itemX.Checked.CompareTo(itemY.Checked)
                If result = 0 Then
                    result = String.Compare(itemX.Text, itemY.Text, StringComparison.CurrentCultureIgnoreCase)
                End If
            Else
                Dim textX As String = GetText(itemX, SortColumn)
                Dim textY As String = GetText(itemY, SortColumn)

                Dim numberX As Double, numberY As Double
                ' Cells compare as numbers only when both parse in the current culture. For
                ' example "10" against "n/a" falls back to a case-insensitive text comparison.
                If Double.TryParse(textX, NumberStyles.Float, CultureInfo.CurrentCulture, numberX) AndAlso
               Double.TryParse(textY, NumberStyles.Float, CultureInfo.CurrentCulture, numberY) Then
                    result = numberX.CompareTo(numberY)
                Else
                    result = String.Compare(textX, textY, StringComparison.CurrentCultureIgnoreCase)
                End If
            End If

            Return If(Order = SortOrder.Ascending, result, -result)
        Catch ex As Exception
            ' Any failure, such as an item that is not a ListViewItem, is logged and the pair is
            ' treated as equal.
            storeException(ex, Nothing)
        End Try
        Return 0
    End Function

    Private Shared Function GetText(item As ListViewItem, col As Integer) As String
        ' A column beyond the item's subitems reads as empty text instead of throwing.
        Return If(col < item.SubItems.Count, item.SubItems(col).Text, "")
    End Function
End Class
