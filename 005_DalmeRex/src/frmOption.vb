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
    ''' These are Private rather than Friend, so other classes in the assembly cannot reach these
    ''' controls, unlike the fields above. Their Handles clauses are only wired up once an instance
    ''' is assigned to the field.
    ''' </summary>
    Private WithEvents ctrOptionController As csOptionController

End Class
