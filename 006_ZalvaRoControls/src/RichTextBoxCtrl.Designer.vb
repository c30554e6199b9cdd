Partial Public Class RichTextBoxCtrl
    Inherits RichTextBox

    Friend WithEvents _PrintDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents _PrintDocument As System.Drawing.Printing.PrintDocument
    Friend WithEvents _PrintPreviewDialog As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents _PageSetupDialog As System.Windows.Forms.PageSetupDialog

    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RichTextBoxCtrl))
        Me._PrintDialog = New System.Windows.Forms.PrintDialog()
        Me._PrintDocument = New System.Drawing.Printing.PrintDocument()
        Me._PrintPreviewDialog = New System.Windows.Forms.PrintPreviewDialog()
        Me._PageSetupDialog = New System.Windows.Forms.PageSetupDialog()
        Me.SuspendLayout()
        '
        '_PrintDialog
        '
        Me._PrintDialog.Document = Me._PrintDocument
        Me._PrintDialog.UseEXDialog = True
        '
        '_PrintPreviewDialog
        '
        Me._PrintPreviewDialog.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me._PrintPreviewDialog.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me._PrintPreviewDialog.ClientSize = New System.Drawing.Size(400, 300)
        Me._PrintPreviewDialog.Document = Me._PrintDocument
        Me._PrintPreviewDialog.Enabled = True
        Me._PrintPreviewDialog.Icon = CType(resources.GetObject("_PrintPreviewDialog.Icon"), System.Drawing.Icon)
        Me._PrintPreviewDialog.Name = "_PrintPreviewDialog"
        Me._PrintPreviewDialog.Visible = False
        '
        '_PageSetupDialog
        '
        Me._PageSetupDialog.Document = Me._PrintDocument
        Me.ResumeLayout(False)

    End Sub

End Class
