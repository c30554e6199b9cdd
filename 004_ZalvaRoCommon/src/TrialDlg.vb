''' <summary>
''' Shows a trial-status form built from the AppConfig assigned before display, and reports the
''' user's choice through DialogResult. On load, a positive ExpDays shows the remaining days in
''' green and enables OK, while zero or less shows an expired message in red and disables OK. OK
''' returns DialogResult.OK and Activate returns Retry for the caller to act on.
''' </summary>
Public Class TrialDlg
    Private m_oAppConfig As New AppConfig
    Private m_sAppTitle As String

    Public Property AppConfig() As AppConfig
        Get
            Return m_oAppConfig
        End Get
        Set(ByVal Value As AppConfig)
            m_oAppConfig = Value
        End Set
    End Property

    Private Sub TrialDlg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' When AppConfig has been set to Nothing, every label and the OK button keep their
        ' designer state.
        If Not IsNothing(m_oAppConfig) Then
            If m_oAppConfig.ExpDays > 0 Then
                ' The "#,0" format groups thousands, so 1234 days reads "1,234" where the culture
                ' uses commas.
                lblStatus.Text = "Your Free Trial Will Expire In " + m_oAppConfig.ExpDays.ToString("#,0") + " Day(s)"

                lblStatus.ForeColor = Color.Green
                btnOK.Enabled = True
            Else
                lblStatus.Text = "Your Free Trial Has Expired"
                lblStatus.ForeColor = Color.Red
                btnOK.Enabled = False
            End If

            Me.Text = m_oAppConfig.Title + " Trial"

            lblTitle.Text = m_oAppConfig.Title + " Free Trial"
            lblInfo.Text = "This is your " + m_oAppConfig.Title + " Free Trial. You will be able to use the program, without limitation, until your trial period expires."
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActivate.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Retry
    End Sub

    Private Sub btnOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOrder.Click
        ' Leaves DialogResult unchanged, so the form stays open after the redirection.
        Connect.Server.Redirect(Connect.Server.ServerRedirectionType.Order, m_oAppConfig.ID, m_oAppConfig.AccessKey)
    End Sub
End Class
