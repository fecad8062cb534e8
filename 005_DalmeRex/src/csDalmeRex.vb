' Designer-side half of a user control that holds a layout panel and a color picker as child
' controls, two lists of clamp graphics, and five public events for port clicks and auto-send
' interval changes; its Dispose releases the designer's component container before the base
' control.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class csDalmeRex
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents csColorPicker1 As csColorPicker

    Private Const PortOffset As Integer = 26
    Private Const ClampDiameter As Integer = 20
    Private m_Graphik5V As List(Of clClampGraphics)
    Private m_GraphikCom As List(Of clClampGraphics)

    Public Event ADCPortClicked As ADCPortClickedEventHandler
    Public Event InPortClicked As InPortClickedEventHandler
    Public Event OutPortClicked As OutPortClickedEventHandler
    Public Event PowerPortClicked As PowerPortClickedEventHandler
    Public Event AutoSendIntervalChanged As AutoSendIntervalChangedEventHandler

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose call, not from finalization, and
            ' only if the container was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sitting in Finally, base disposal still runs when disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
