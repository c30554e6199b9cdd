' Fills a user control with one investment's profile: name, symbol, type, price, shares, projected
' price and growth, rating and risk. It also lets the user ask for analysis of that investment.
' Assigning Data stores the group and redraws the labels through Initialize. The Analyze button
' and the symbol link both raise Analyze with the stored group, and neither raises it while no
' data is set.
Imports ZalvaRo.Objects


Public Class InvestmentDetail

    Public Event Analyze(ByVal oData As StockData.DataGroup)

    Dim m_oData As StockData.DataGroup = Nothing
    Public Property Data() As StockData.DataGroup
        Get
            Return m_oData
        End Get
        Set(ByVal Value As StockData.DataGroup)
            m_oData = Value
            ' Assigning Data redraws the labels at once; assigning Nothing leaves the previous
            ' text on screen.
            Me.Initialize()
        End Set
    End Property

    Public Sub Initialize()
        ' The labels stay unchanged when the group or its profile is missing.
        If Not IsNothing(m_oData) Then
            If Not IsNothing(m_oData.ProfileData) Then
                lblTitle.Text = Formatter.FormatString(m_oData.ProfileData.Name)

                lnkSymbol.Text = Formatter.FormatString(m_oData.ProfileData.Symbol)
                lblInvestmentType.Text = Formatter.FormatString(m_oData.ProfileData.TypeName)
                lblPrice.Text = Formatter.FormatNumber(m_oData.ProfileData.Price, 2, False, 0)
                lblShares.Text = Formatter.FormatNumber(m_oData.ProfileData.Shares, 0, False, 0)

                lblProjPrice.Text = Formatter.FormatNumber(m_oData.ProfileData.ProjPrice, 2, False, 0)
                lblProjGrowth.Text = Formatter.FormatPercentage(m_oData.ProfileData.ProjReturn, 2, 100, 0)
                ' The colour follows the sign of ProjReturn: positive is green, negative is red,
                ' and exactly zero is neutral.
                If m_oData.ProfileData.ProjReturn > 0 Then
                    lblProjGrowth.ForeColor = Color.Green
                    lblProjGrowth.BackColor = Color.Honeydew
                ElseIf m_oData.ProfileData.ProjReturn < 0 Then
                    lblProjGrowth.ForeColor = Color.Red
                    lblProjGrowth.BackColor = Color.MistyRose
                Else
                    lblProjGrowth.ForeColor = Color.Black
                    lblProjGrowth.BackColor = Color.WhiteSmoke
                End If

                lblRating.Text = Formatter.GetGrade(m_oData.ProfileData.OverallRating)
                rbRating.Value = m_oData.ProfileData.OverallRating

                ' Short picks show ShortRiskRating, and every other trade type falls back to
                ' RiskRating.
                If m_oData.ProfileData.PickTradeType = StockData.TradeType.Short Then
                    lblRisk.Text = Formatter.GetRisk(m_oData.ProfileData.ShortRiskRating)
                    rbRisk.Value = m_oData.ProfileData.ShortRiskRating
                Else
                    lblRisk.Text = Formatter.GetRisk(m_oData.ProfileData.RiskRating)
                    rbRisk.Value = m_oData.ProfileData.RiskRating
                End If
                ' Only the risk bar is set to inverse; the rating bar keeps its default.
                rbRisk.IsInverse = True

            End If
        End If
    End Sub

    Private Sub btnAnalyze_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnalyze.Click
        If Not IsNothing(m_oData) Then
            RaiseEvent Analyze(m_oData)
        End If
    End Sub

    ''' <summary>
    ''' A click on the symbol link does the same as the Analyze button.
    ''' </summary>
    Private Sub lnkSymbol_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSymbol.LinkClicked
        If Not IsNothing(m_oData) Then
            RaiseEvent Analyze(m_oData)
        End If
    End Sub

End Class
