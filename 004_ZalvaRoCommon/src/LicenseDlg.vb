''' <summary>
''' Shows the licence, an RTF file.
''' </summary>
Public Class LicenseDlg

    Public Property FilePath() As String = String.Empty

    Private Sub LicenseDlg_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' A missing file leaves the text empty.
        If IO.File.Exists(FilePath) Then txtLicense.LoadFile(FilePath, RichTextBoxStreamType.RichText)
    End Sub

End Class
