Partial Public Class RichLabelCtrl
    Inherits RichTextBoxCtrl

    Private Sub InitializeComponent()
        SuspendLayout()

        ResumeLayout(False)
    End Sub

End Class
