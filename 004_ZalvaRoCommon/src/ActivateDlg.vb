Imports ZalvaRo.Connect

''' <summary>
''' Checks an activation code with the licence service; OK only for a valid answer, which then
''' fills AppConfig. With ShowRegistration a Register button gets a code through RegisterDlg.
''' </summary>
Public Class ActivateDlg

    ''' <summary>
    ''' A fresh AppConfig is used until the caller sets one. The OK handler writes the licence
    ''' answer into this same object, so a caller that passed its own instance sees the results
    ''' there.
    ''' </summary>
    Private m_oAppConfig As New AppConfig

    Public Property AppConfig() As AppConfig
        Get
            Return m_oAppConfig
        End Get
        Set(ByVal Value As AppConfig)
            m_oAppConfig = Value
        End Set
    End Property

    Public Property Code() As String
        Get
            ' Code is trimmed when read, so spaces around a pasted key are neither sent to the
            ' service nor stored as AccessKey.
            Return txtCode.Text.Trim
        End Get
        Set(ByVal Value As String)
            txtCode.Text = Value
        End Set
    End Property

    Public Property ShowRegistration() As Boolean
        Get
            ' ShowRegistration has no state of its own; it only mirrors the button's visibility.
            Return btnRegister.Visible
        End Get
        Set(ByVal Value As Boolean)
            btnRegister.Visible = Value
        End Set
    End Property

    Private Sub ActivateDlg_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Title is the assembly title, or the product name, or empty when neither attribute is
        ' set.
        Me.Text = "Activate " + m_oAppConfig.Title
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Dim oRequest As New Server.ServerAuthorizationRequest
        oRequest.Type = Server.ServerRequestType.Authorization
        ' ID is the assembly name unless the caller set another, so by default the service sees
        ' the name.
        oRequest.ApplicationID = m_oAppConfig.ID
        oRequest.AccessKey = Code

        ' A Nothing response counts as a connection failure. Every outcome except a valid answer
        ' leaves the dialog open, so the user can correct the code and try again.
        Dim oResponse As Server.ServerAuthorizationResponse = New Server().Authorize(oRequest)
        If IsNothing(oResponse) Then
            lblStatus.Text = "Unable to connect to the server!"
        ElseIf oResponse.IsValid Then
            ' The key stored is the same trimmed text that was sent.
            m_oAppConfig.AccessKey = Code
            m_oAppConfig.AccessLevel = oResponse.AccessLevel
            m_oAppConfig.User = oResponse.User
            m_oAppConfig.LatestVersion = oResponse.Version
            m_oAppConfig.ReleaseDate = oResponse.ReleaseDate
            m_oAppConfig.ReleaseInfo = oResponse.ReleaseInfo
            m_oAppConfig.ReleasePath = oResponse.ReleasePath
            m_oAppConfig.ExpDate = oResponse.ExpDate
            Me.DialogResult = DialogResult.OK
        Else
            ' The service's own message is shown when it sends one; otherwise a default text is
            ' shown.
            lblStatus.Text = If(String.IsNullOrEmpty(oResponse.Message), "This activation code is not valid.", oResponse.Message)
        End If
    End Sub

    Private Sub btnRegister_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRegister.Click
        Dim oRegisterDlg As New RegisterDlg
        oRegisterDlg.AppConfig = m_oAppConfig
        ' A successful registration only fills the code box; the user must still press OK to have
        ' it checked.
        If oRegisterDlg.ShowDialog(Me) = DialogResult.OK Then Code = oRegisterDlg.Code
    End Sub

End Class
