Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class csLine
    Inherits System.Windows.Forms.UserControl

    'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        PicBox = New PictureBox()
        CType(PicBox, ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' PicBox
        ' 
        PicBox.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        PicBox.Location = New Point(0, 0)
        PicBox.Margin = New Padding(0)
        PicBox.Name = "PicBox"
        PicBox.Size = New Size(150, 50)
        PicBox.TabIndex = 1
        PicBox.TabStop = False
        ' 
        ' csLine
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        CausesValidation = False
        Controls.Add(PicBox)
        Name = "csLine"
        Size = New Size(150, 50)
        CType(PicBox, ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub
    Friend WithEvents PicBox As System.Windows.Forms.PictureBox

End Class
