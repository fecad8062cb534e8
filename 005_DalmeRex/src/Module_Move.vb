' Drags a form: FormMouseDown stores the grab point, then FormMove shifts the form by the
' pointer's offset from it.
Option Strict On
Option Explicit On
Option Compare Binary

Imports System.Drawing.Drawing2D

Friend Module Module_Move
    Private pos As Point

    Public Sub FormMouseDown(ByVal pt As Point)
        pos = pt
    End Sub

    Public Sub FormMove(ByVal frm As Form, ByVal pt As Point)
        frm.Left += (pt.X - pos.X)
        frm.Top += (pt.Y - pos.Y)
    End Sub
End Module
