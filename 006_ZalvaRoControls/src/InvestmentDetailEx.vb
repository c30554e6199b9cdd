' Shows one investment's profile in labels and lets the user ask for its analysis. Assigning Data
' stores the group and calls Initialize, which copies ProfileData fields into the labels through
' Formatter. Short trades change both the colour and the rating used. Clicking the Analyze button
' or the symbol link raises Analyze with the stored group.
Imports ZalvaRo.Data
Imports ZalvaRo.Objects
Imports ZalvaRo.Objects.StockData

Public Class InvestmentDetailEx
    Inherits System.Windows.Forms.UserControl

#Region "Public Events"

    ''' <summary>
    ''' Raised with the current group by either the Analyze button or the symbol link, and only
    ''' while a group is set.
    ''' </summary>
    Public Event Analyze(ByVal oData As ZalvaRo.Objects.StockData.DataGroup)

#End Region

#Region "Private Members"

    Private m_oData As DataGroup = Nothing

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Setting Data refreshes the display at once through Initialize, so assigning the same group
    ''' again re-renders it.
    ''' </summary>
    Public Property Data() As DataGroup
        Get
            Return m_oData
        End Get
        Set(ByVal value As DataGroup)
            m_oData = value
            Initialize()
        End Set
    End Property

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' When Data or its ProfileData is Nothing, this returns without touching any label, so the
    ''' controls keep whatever the previous group showed.
    ''' </summary>
    Public Sub Initialize()
        If Not IsNothing(m_oData) Then
            If Not IsNothing(m_oData.ProfileData) Then
                lblTitle.Text = Formatter.FormatString(m_oData.ProfileData.Name)
                lnkSymbol.Text = Formatter.FormatString(m_oData.ProfileData.Symbol)
                lblInvestmentType.Text = Formatter.FormatString(m_oData.ProfileData.TypeName)

                lblEntryDate.Text = Formatter.FormatString(m_oData.ProfileData.EntryDate)
                lblExitDate.Text = Formatter.FormatString(m_oData.ProfileData.ExitDate)

                lblTradeType.Text = Formatter.FormatString(m_oData.ProfileData.TradeType)

                lblPrice.Text = Formatter.FormatNumber(m_oData.ProfileData.Price, 2, False, 0)
                lblShares.Text = Formatter.FormatNumber(m_oData.ProfileData.Shares, 0, False, 0)
                lblStopLoss.Text = Formatter.FormatPercentage(m_oData.ProfileData.StopLoss, 2, 100, 0)

                lblProjPrice.Text = Formatter.FormatNumber(m_oData.ProfileData.ProjPrice, 2, False, 0)
                lblProjReturn.Text = Formatter.FormatPercentage(m_oData.ProfileData.ProjReturn, 2, 100, 0)
                lblProjProfit.Text = Formatter.FormatCurrency(m_oData.ProfileData.ProjProfit, 2, False, 0)

                ' Short trades show their trade type in red, and every other trade type shows it
                ' in green.
                If m_oData.ProfileData.PickTradeType = TradeType.Short Then
                    lblTradeType.ForeColor = Color.Red
                Else
                    lblTradeType.ForeColor = Color.Green
                End If

                ' The risk text, its colour and the rating bar all read one rating:
                ' ShortRiskRating for short picks and RiskRating otherwise, so the three always
                ' agree.
                If m_oData.ProfileData.PickTradeType = TradeType.Short Then
                    lblRisk.Text = Formatter.GetRisk(m_oData.ProfileData.ShortRiskRating)
                    lblRisk.ForeColor = ColorTranslatorEx.FromRatingValue(m_oData.ProfileData.ShortRiskRating, True)
                    rbRisk.Value = m_oData.ProfileData.ShortRiskRating
                Else
                    lblRisk.Text = Formatter.GetRisk(m_oData.ProfileData.RiskRating)
                    lblRisk.ForeColor = ColorTranslatorEx.FromRatingValue(m_oData.ProfileData.RiskRating, True)
                    rbRisk.Value = m_oData.ProfileData.RiskRating
                End If

                rbRisk.IsInverse = True

            End If
        End If

    End Sub

#End Region

#Region "Private Methods"

    Private Sub btnAnalyze_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAnalyze.Click
        If Not IsNothing(m_oData) Then
            RaiseEvent Analyze(m_oData)
        End If
    End Sub

    ''' <summary>
    ''' The symbol link raises the same event as the Analyze button and uses the same guard against
    ''' a missing group.
    ''' </summary>
    Private Sub lnkSymbol_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSymbol.LinkClicked
        If Not IsNothing(m_oData) Then
            RaiseEvent Analyze(m_oData)
        End If
    End Sub

#End Region

End Class
