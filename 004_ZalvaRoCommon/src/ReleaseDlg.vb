' Dialog that shows the release details of the configured application as rich text in txtInfo. The
' OK button closes it with DialogResult.OK, and the Print button prints that text.
Imports System.Windows.Forms
Imports CytaRa.Data
Imports BelvoFen
Imports ZalvaRo.Controls

Partial Public Class ReleaseDlg


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private m_oAppConfig As New AppConfig
    Public Property AppConfig() As AppConfig
        Get
            Return m_oAppConfig
        End Get
        Set(ByVal Value As AppConfig)
            m_oAppConfig = Value
        End Set
    End Property
    Private Sub ReleaseDlg_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        txtInfo.SetMargins(10, 16, 12, 20)

        ' The setter accepts Nothing, so the title and text are filled only when a config is
        ' present. Otherwise the designer defaults stay.
        If Not IsNothing(m_oAppConfig) Then
            Me.Text = m_oAppConfig.Title + " - Release Info"
            ' Builds RTF by hand: \b and \b0 toggle bold around each label, and \par breaks lines.
            ' ReleaseInfo is inserted raw, so any RTF codes in it take effect.
            txtInfo.Rtf = "{\rtf1\ansi \b Version: \b0 " + m_oAppConfig.Version + "\par\b Build: \b0 " + m_oAppConfig.Build + "\par\b Release Date: \b0 " + m_oAppConfig.ReleaseDate.ToLongDateString + "\par\par\b Program Updates: \b0 \par\par" + m_oAppConfig.ReleaseInfo + "}"
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        txtInfo.Print()
    End Sub

End Class
