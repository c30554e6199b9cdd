Imports ZalvaRo.System32

''' <summary>
''' Offers the latest version; Update downloads it from RemotePath to LocalPath and starts it as
''' an installer, answering OK when it did.
''' </summary>
Public Class UpdateDlg

    Public Property Version() As String = String.Empty
    Public Property ReleaseDate() As Date = Date.MinValue
    Public Property LocalPath() As String = String.Empty
    Public Property RemotePath() As String = String.Empty

    Private Sub UpdateDlg_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' ReleaseDate defaults to Date.MinValue, and that date is shown as is when the caller sets
        ' none.
        lblInfo.Text = "Version " + Version + " (released " + ReleaseDate.ToLongDateString + ") is available. Click Update to download and install it."
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUpdate.Click
        lblStatus.Text = "Downloading..."
        ' Refresh repaints the label at once, because the download below blocks the UI thread
        ' until it ends.
        lblStatus.Refresh()
        Try
            Using oClient As New System.Net.WebClient
                oClient.DownloadFile(RemotePath, LocalPath)
            End Using
            ' OK is set only when FileLinker.Load reports that the file was started; otherwise the
            ' downloaded file stays and the dialog remains open.
            If FileLinker.Load(LocalPath, "", ProcessWindowStyle.Normal) Then
                Me.DialogResult = DialogResult.OK
            Else
                lblStatus.Text = "Unable to start the update!"
            End If
        Catch ex As Exception
            ' Any exception from the download or from starting the file ends here, and the dialog
            ' stays open.
            lblStatus.Text = "Unable to download the update!"
        End Try
    End Sub

End Class
