' Shows an About dialog that fills its labels from an AppConfig once, when the form loads, so
' callers must assign AppConfig before showing the form. The access key plays two parts: GetCode
' formats it for display, and the Home, Support and Feedback links pass it to
' Connect.Server.Redirect together with the config ID. The license link builds a path to
' License.rtf in a folder named after the application title and opens it in a modal LicenseDlg.
#Region "Imports"

Imports ZalvaRo.System32
Imports ZalvaRo.Connect

#End Region

Public Class AboutDlg

    '########################################################################
    '#      Members
    '########################################################################

    Private m_oAppConfig As New AppConfig
    
    '########################################################################
    '#      Properties
    '########################################################################

    Public Property AppConfig() As AppConfig
        Get
            Return m_oAppConfig
        End Get
        Set(ByVal Value As AppConfig)
            ' Assigning after the Load event leaves the labels unchanged, because they are filled
            ' only in AboutDlg_Load; the link handlers and the license folder do use the new
            ' value.
            m_oAppConfig = Value
        End Set
    End Property

    '###########################################################################
    ' Method: AboutDlg_Load
    ' Description: Show current version
    '###########################################################################
    Private Sub AboutDlg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "About " & m_oAppConfig.Title
        lblTitle.Text = m_oAppConfig.Title
        lblVersion.Text = m_oAppConfig.Version
        lblBuild.Text = m_oAppConfig.Build
        ' A null or empty user name is shown as "N/A" rather than as a blank label.
        If Not String.IsNullOrEmpty(m_oAppConfig.User) Then
            lblUser.Text = m_oAppConfig.User
        Else
            lblUser.Text = "N/A"
        End If
        ' The license code label shows the formatted access key or "N/A", never the raw key.
        lblCode.Text = GetCode()
        lblCopyright.Text = m_oAppConfig.Copyright
    End Sub

    '###########################################################################
    ' Method: lnkLicense_LinkClicked
    ' Description: Show license text
    '###########################################################################
    Private Sub lnkLicense_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkLicense.LinkClicked
        ShowLicense()
    End Sub

    '###########################################################################
    ' Method: lnkHome_LinkClicked
    ' Description: Visit web page
    '###########################################################################
    Private Sub lnkHome_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkHome.LinkClicked
        ' The three link handlers differ only in the redirection type; each sends the current
        ' config ID and access key.
        Connect.Server.Redirect(Connect.Server.ServerRedirectionType.Home, m_oAppConfig.ID, m_oAppConfig.AccessKey)
    End Sub

    '###########################################################################
    ' Method: lnkSupport_LinkClicked
    ' Description: Redirect to support page
    '###########################################################################
    Private Sub lnkSupport_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSupport.LinkClicked
        Connect.Server.Redirect(Connect.Server.ServerRedirectionType.Support, m_oAppConfig.ID, m_oAppConfig.AccessKey)
    End Sub

    '###########################################################################
    ' Method: lnkFeedback_LinkClicked
    ' Description: Redirect to feedback page
    '###########################################################################
    Private Sub lnkFeedback_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkFeedback.LinkClicked
        Connect.Server.Redirect(Connect.Server.ServerRedirectionType.Feedback, m_oAppConfig.ID, m_oAppConfig.AccessKey)
    End Sub

    '###########################################################################
    ' Method: GetCode
    ' Description: Read and format license code
    '###########################################################################
    Private Function GetCode() As String
        Dim sCode As String = ""

        ' Only a key of exactly 25 characters is formatted; null, empty, 24 or 26 characters all
        ' give "N/A".
        If Not IsNothing(m_oAppConfig.AccessKey) AndAlso Not String.IsNullOrEmpty(m_oAppConfig.AccessKey) AndAlso m_oAppConfig.AccessKey.Length = 25 Then
            ' The key is split into five groups of five joined by dashes, e.g.
            ' "ABCDEFGHIJKLMNOPQRSTUVWXY" becomes "ABCDE-FGHIJ-KLMNO-PQRST-UVWXY".
            sCode &= m_oAppConfig.AccessKey.Substring(0, 5) & "-"
            sCode &= m_oAppConfig.AccessKey.Substring(5, 5) & "-"
            sCode &= m_oAppConfig.AccessKey.Substring(10, 5) & "-"
            sCode &= m_oAppConfig.AccessKey.Substring(15, 5) & "-"
            sCode &= m_oAppConfig.AccessKey.Substring(20, 5)
        Else
            sCode = "N/A"
        End If

        Return sCode
    End Function

    '###########################################################################
    ' Method: ShowLicense
    ' Description: Show license text
    '###########################################################################
    Private Sub ShowLicense()
        Dim oFileHandler As New FileHandler
        Dim oLicense As LicenseDlg

        ' The folder is the application title, so the license file is looked up per title under
        ' whatever location FileHandler uses.
        oFileHandler.Folder = m_oAppConfig.Title
        oFileHandler.FileName = "License.rtf"

        oLicense = New LicenseDlg
        oLicense.FilePath = oFileHandler.FilePath
        ' Shown modally, so the About dialog stays blocked until the license dialog closes.
        oLicense.ShowDialog()
    End Sub

End Class
