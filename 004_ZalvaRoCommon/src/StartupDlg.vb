' Welcome dialog that offers three choices and reports the pick only through DialogResult: trial
' gives Yes, activate gives Retry and order gives OK. The caller should set the pnlGroup colours
' and AppConfig before showing it, because Load builds every caption from the title.
Imports System.Windows.Forms
Imports CytaRa.Data
Imports BelvoFen

Partial Public Class StartupDlg


    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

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

    ''' <summary>
    ''' Starts as a new AppConfig, so Load has a title even if the caller never sets the property.
    ''' Load reads it without a check, so it must not be set to Nothing.
    ''' </summary>
    Private oAppConfig As New AppConfig
    Public WriteOnly Property AppConfig() As AppConfig
        Set(ByVal Value As AppConfig)
            oAppConfig = Value
        End Set
    End Property

    Private Sub StartupDlg_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.Text = "Welcome To " + oAppConfig.Title
        lblTrial.Text = "Begin your Free Evaluation of " + oAppConfig.Title
        lblActivate.Text = "Enter your Activation Code to unlock the full version of " + oAppConfig.Title
        lblOrder.Text = "Order a new " + oAppConfig.Title + " Activation Code"
    End Sub

    ''' <summary>
    ''' Setting DialogResult on a modal form closes it and returns this value from ShowDialog.
    ''' </summary>
    Private Sub btnTrial_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTrial.Click
        Me.DialogResult = DialogResult.Yes
    End Sub

    Private Sub btnActivate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnActivate.Click
        Me.DialogResult = DialogResult.Retry
    End Sub

    Private Sub btnOrder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOrder.Click
        Me.DialogResult = DialogResult.OK
    End Sub


End Class
