Imports ZalvaRo.Connect
Imports ZalvaRo.Objects

''' <summary>
''' Sends the user's details to the licence service as a registration; OK once the service
''' answers with a key, which Code then holds. A refusal is shown and the dialog stays.
''' </summary>
Public Class RegisterDlg

    ''' <summary>
    ''' Only Title and ID are read from this object here; registration writes nothing back into it.
    ''' </summary>
    Private m_oAppConfig As New AppConfig
    ''' <summary>
    ''' This stays empty until the service returns a key, so a cancelled dialog leaves Code empty.
    ''' </summary>
    Private m_sCode As String = String.Empty

    Public Property AppConfig() As AppConfig
        Get
            Return m_oAppConfig
        End Get
        Set(ByVal Value As AppConfig)
            m_oAppConfig = Value
        End Set
    End Property

    Public ReadOnly Property Code() As String
        Get
            Return m_sCode
        End Get
    End Property

    Private Sub RegisterDlg_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.Text = "Register " + m_oAppConfig.Title
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' The address is checked locally first, so an invalid one never reaches the service and
        ' the dialog stays open.
        If Not Validator.IsEmailAddress(txtEmail.Text.Trim) Then
            lblStatus.Text = "Please enter a valid email address!"
            Exit Sub
        End If

        Dim oRequest As New Server.ServerAuthorizationRequest
        ' This uses the same request as activation, but with the Registration type and the
        ' person's names and email in place of an access key.
        oRequest.Type = Server.ServerRequestType.Registration
        oRequest.ApplicationID = m_oAppConfig.ID
        oRequest.FirstName = txtFirstName.Text.Trim
        oRequest.LastName = txtLastName.Text.Trim
        oRequest.Email = txtEmail.Text.Trim

        Dim oResponse As Server.ServerAuthorizationResponse = New Server().Authorize(oRequest)
        If IsNothing(oResponse) Then
            lblStatus.Text = "Unable to connect to the server!"
        ElseIf oResponse.IsValid AndAlso Not String.IsNullOrEmpty(oResponse.AccessKey) Then
            m_sCode = oResponse.AccessKey
            Me.DialogResult = DialogResult.OK
        Else
            ' When oResponse is Nothing this branch is never reached, so reading Message here is
            ' always on a real response.
            lblStatus.Text = If(String.IsNullOrEmpty(oResponse.Message), "Your registration was refused.", oResponse.Message)
        End If
    End Sub

End Class
