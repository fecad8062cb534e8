Imports Microsoft.Web.WebView2.Core
Imports System.ComponentModel
Imports System.IO.Compression
Imports System.Management

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmOption : Inherits BaseForm

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' This is a plain array, not WithEvents, so no Handles clause can name its elements. Radio
    ''' buttons reached only through it need AddHandler to raise events into this form. It stays
    ''' Nothing until assigned, and indexing it before then throws a NullReferenceException.
    ''' </summary>
    Private rbDefColor() As RadioButton
    ''' <summary>
    ''' The controller page; modRegistry refreshes its lists, so it is Friend. Its Handles clauses
    ''' are wired up by the instance assigned here.
    ''' </summary>
    Friend WithEvents ctrOptionController As New csOptionController()

End Class
