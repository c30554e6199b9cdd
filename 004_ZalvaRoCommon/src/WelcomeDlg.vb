''' <summary>
''' Greets the user at start. OK means "open Help"; IsNoShow is the "don't show again" choice.
''' </summary>
Public Class WelcomeDlg

    ''' <summary>
    ''' A caller may set AppConfig to Nothing; Load checks for that.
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

    ''' <summary>
    ''' The colours go straight to the panel, so they apply as soon as they are set, before or after
    ''' Load.
    ''' </summary>
    Public WriteOnly Property BGColor() As System.Drawing.Color
        Set(ByVal value As System.Drawing.Color)
            pnlGroup.BackColor = value
        End Set
    End Property

    Public WriteOnly Property TxtColor() As System.Drawing.Color
        Set(ByVal value As System.Drawing.Color)
            pnlGroup.ForeColor = value
        End Set
    End Property

    Public ReadOnly Property IsNoShow() As Boolean
        Get
            ' The dialog stores nothing itself; the caller reads this after closing and keeps the
            ' choice.
            Return chkNoShow.Checked
        End Get
    End Property

    Private Sub WelcomeDlg_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' With no AppConfig, the texts set in the designer are left unchanged.
        If Not IsNothing(m_oAppConfig) Then
            Me.Text = "Welcome To " + m_oAppConfig.Title
            lblTitle.Text = "Welcome To " + m_oAppConfig.Title
            lblInfo.Text = "To learn how " + m_oAppConfig.Title + " analyzes your investments, open the Help. You can open it at any time from the Help menu."
        End If
    End Sub

End Class
