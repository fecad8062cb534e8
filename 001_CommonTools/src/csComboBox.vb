' Owner-drawn combo box that paints each item in its own brush color, or light grey when flagged
' disabled. Two parallel lists, indexed like Items, hold the enabled flags and brushes. Items_Add
' and Items_Clear keep all three in step. Drawing pads the lists with enabled, default-colored
' entries if Items was changed directly.
Imports System.Drawing
Imports System.Windows.Forms

Public Class csComboBox
    Inherits System.Windows.Forms.ComboBox
    Public Property ItemEnabled As New List(Of Boolean)
    Public Property ItemColor As New List(Of SolidBrush)

    Public Sub New()
        ' Owner drawing makes the control call OnDrawItem for each item.
        Me.DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed
    End Sub

    Public Sub Items_Add(item As String, isEnabled As Boolean)
        Me.Items.Add(item)
        Me.ItemEnabled.Add(isEnabled)
        Me.ItemColor.Add(New SolidBrush(SystemColors.ControlText))
    End Sub

    Public Sub Items_Add(item As String, isEnabled As Boolean, Color As Color)
        Me.Items.Add(item)
        Me.ItemEnabled.Add(isEnabled)
        Me.ItemColor.Add(New SolidBrush(Color))
    End Sub

    Public Sub Items_Clear()
        Me.Items.Clear()
        Me.ItemEnabled.Clear()
        ' Each brush is disposed before the list is cleared, releasing its GDI handle.
        For Each b As SolidBrush In Me.ItemColor
            b.Dispose()
        Next
        Me.ItemColor.Clear()
    End Sub

    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)
        ' A negative index means there is no item to paint.
        If e.Index < 0 Then
            Return
        End If
        '--- list が変わっていたら整理
        Do While Items.Count > ItemEnabled.Count
            ItemEnabled.Add(True)
        Loop
        Do While Items.Count > ItemColor.Count
            ItemColor.Add(New SolidBrush(SystemColors.ControlText))
        Loop

        '--- アイテム描画
        e.DrawBackground()
        Dim color As Brush
        If ItemEnabled(e.Index) = True Then
            color = ItemColor(e.Index)
        Else
            color = SystemBrushes.ControlLight
        End If
        e.Graphics.DrawString(Items(e.Index).ToString, e.Font, color, e.Bounds)
        e.DrawFocusRectangle()
    End Sub
End Class
