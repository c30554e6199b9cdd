' Shows one StockData.Profile as a set of tabbed report pages, choosing which pages appear from
' the profile's investment type. UpdateData drives everything: it first detaches all seven tab
' pages through Intialize, then fills each report control that applies and re-adds its page. Pages
' are added in a fixed order (Quote, Profile, Statistics, Financials, Earnings, Industry,
' Projection), so a stock gets seven tabs, a mutual fund or ETF four, a bond two, and any other
' type none. Setting Data does not redraw anything; the caller must assign Data and then call
' UpdateData.
Imports ZalvaRo.Controls.ReportList

Imports ZalvaRo.Objects

''' <summary>
''' The seven tab pages and their report controls live for the whole life of the class; each update
''' only detaches and reattaches them and clears their rows, so the controls are reused rather than
''' rebuilt.
''' </summary>
Public Class ReportView

    ''' <summary>
    ''' Backing field for Data; while it is Nothing, UpdateData does nothing at all.
    ''' </summary>
    Private m_oData As StockData.Profile

    ''' <summary>
    ''' The setter only stores the reference, with no redraw, so the tabs keep showing the old
    ''' profile until UpdateData runs again.
    ''' </summary>
    Public Property Data() As ZalvaRo.Objects.StockData.Profile
        Get
            Return m_oData
        End Get
        Set(ByVal value As ZalvaRo.Objects.StockData.Profile)
            m_oData = value
        End Set
    End Property

    ''' <summary>
    ''' The designer creates all tab pages attached, and Intialize detaches them at once so the view
    ''' starts with no tabs until the first UpdateData.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Intialize()
    End Sub

    ''' <summary>
    ''' Rebuilds every page from m_oData. Each block below sets the page control's Company and
    ''' Symbol, clears and refills its rows (or sets its values), calls the control's own
    ''' UpdateData, then re-adds its tab page. Because pages are re-added in code order, moving a
    ''' block changes the tab order too.
    ''' </summary>
    Public Sub UpdateData()
        ' With no profile the existing tabs are left untouched, so a view that showed an earlier
        ' profile keeps showing it.
        If Not IsNothing(m_oData) Then
            ' The index must be read before Intialize, because detaching the pages resets the
            ' selection; it is -1 when no tab is shown, which the check at the end filters out.
            Dim iPreviouslySelectedTab As Integer = TabCtrl.SelectedIndex
            ' Starting from an empty tab control means each block below only has to add its page,
            ' never test whether it is already present.
            Intialize()
            ' Used only by the bond branch for the Short-Term Yield row; other types leave it at
            ' zero.
            Dim dCash As Double = 0.0#
            ' The Quote page is built for the four listed types only; any other type skips it.
            If m_oData.Type = StockData.InvestmentType.Stock OrElse _
                    m_oData.Type = StockData.InvestmentType.MutualFund OrElse _
                    m_oData.Type = StockData.InvestmentType.ETF OrElse _
                    m_oData.Type = StockData.InvestmentType.Bond Then
                ' Name and symbol go to the page header, separate from the list rows below.
                Quote.Company = m_oData.Name
                Quote.Symbol = m_oData.Symbol

                ' The rows must be cleared because the same control is reused on every call;
                ' without this each update would append a second copy of the rows.
                Quote.ListCtrl.Rows.Clear()

                ' Only stocks show the exchange, so it is the first row for stocks and absent for
                ' the other types.
                If m_oData.Type = StockData.InvestmentType.Stock Then
                    Quote.ListCtrl.AddItem("Exchange", Formatter.FormatString(m_oData.Exchange))
                End If

                ' Trading rows apply to stocks, funds and ETFs, and the ElseIf below gives bonds
                ' their own rows instead.
                If m_oData.Type = StockData.InvestmentType.Stock OrElse _
                        m_oData.Type = StockData.InvestmentType.MutualFund OrElse _
                        m_oData.Type = StockData.InvestmentType.ETF Then
                    Quote.ListCtrl.AddItem("Last Trade", Formatter.FormatDate(m_oData.LastTrade, "ddd, MMM dd, yyyy h:mm tt"))
                    Quote.ListCtrl.AddItem("Last Price", Formatter.FormatNumber(m_oData.Price, 2, False, 0.0#))
                    ' Text and colour come from two calls on the same pair: the text from
                    ' Formatter.GetGrowthStr(Price, PrevCls) and the colour from
                    ' Calculator.GetGrowth of the same values, passed to
                    ' ColorTranslatorEx.FromNumericValue. This is the only row here that passes
                    ' Double.NaN as the last Formatter argument instead of 0.0#.
                    Quote.ListCtrl.AddItem("Change", Formatter.GetGrowthStr(m_oData.Price, m_oData.PrevCls, False, Double.NaN), ColorTranslatorEx.FromNumericValue(Calculator.GetGrowth(m_oData.Price, m_oData.PrevCls, 1.0#), False))
                    Quote.ListCtrl.AddItem("Prev Close", Formatter.FormatNumber(m_oData.PrevCls, 2, False, 0.0#))
                    Quote.ListCtrl.AddItem("Open", Formatter.FormatNumber(m_oData.Open, 2, False, 0.0#))
                    Quote.ListCtrl.AddItem("Low", Formatter.FormatNumber(m_oData.Low, 2, False, 0.0#))
                    Quote.ListCtrl.AddItem("High", Formatter.FormatNumber(m_oData.High, 2, False, 0.0#))
                    Quote.ListCtrl.AddItem("Bid", Formatter.FormatNumber(m_oData.Bid, 2, False, 0.0#))
                    Quote.ListCtrl.AddItem("Ask", Formatter.FormatNumber(m_oData.Ask, 2, False, 0.0#))
                    Quote.ListCtrl.AddItem("52-Wk Low", Formatter.FormatNumber(m_oData.Low52Wk, 2, False, 0.0#))
                    Quote.ListCtrl.AddItem("52-Wk High", Formatter.FormatNumber(m_oData.High52Wk, 2, False, 0.0#))
                    ' Volume rows pass 0 rather than 2 as the second argument, as other
                    ' whole-count fields in this method do.
                    Quote.ListCtrl.AddItem("Volume", Formatter.FormatNumber(m_oData.Volume, 0, False, 0.0#))
                    Quote.ListCtrl.AddItem("Avg Volume", Formatter.FormatNumber(m_oData.AvgVol, 0, False, 0.0#))

                    ' Fundamentals follow only for stocks; funds and ETFs end their quote list at
                    ' Avg Volume.
                    If m_oData.Type = StockData.InvestmentType.Stock Then
                        Quote.ListCtrl.AddItem("Market Cap", Formatter.FormatNumber(m_oData.MarketCap, 0, False, 0.0#))
                        Quote.ListCtrl.AddItem("P/E", Formatter.FormatNumber(m_oData.PriceToEarnings, 2, False, 0.0#))
                        Quote.ListCtrl.AddItem("EPS", Formatter.FormatNumber(m_oData.EarningsPerShare, 2, False, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.EarningsPerShare, False))
                        Quote.ListCtrl.AddItem("Dividend", Formatter.FormatNumber(m_oData.Dividend, 2, False, 0.0#))
                        ' Stock and fund percentages pass 100.0# as the third argument, while the
                        ' bond rates below pass 1.0#. Check which scale a new field uses before
                        ' copying a row from the other group.
                        Quote.ListCtrl.AddItem("Yield", Formatter.FormatPercentage(m_oData.DividendYield, 2, 100.0#, 0.0#))
                        Quote.ListCtrl.AddItem("Beta", Formatter.FormatNumber(m_oData.Beta, 2, False, 0.0#))
                    End If
                ElseIf m_oData.Type = StockData.InvestmentType.Bond Then
                    Quote.ListCtrl.AddItem("Price", Formatter.FormatNumber(m_oData.Price, 2, False, 0.0#))
                    Quote.ListCtrl.AddItem("Maturity Date", Formatter.FormatDate(m_oData.MaturityDate, "ddd, MMM dd, yyyy"))
                    Quote.ListCtrl.AddItem("Coupon Rate", Formatter.FormatPercentage(m_oData.CouponRate, 2, 1.0#, 0.0#))
                    Quote.ListCtrl.AddItem("Yield", Formatter.FormatPercentage(m_oData.Yield, 2, 1.0#, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.Yield, False))
                    Quote.ListCtrl.AddItem("YTM", Formatter.FormatPercentage(m_oData.YTM, 2, 1.0#, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.YTM, False))

                    ' Short-term yield is the coupon reduced by any premium above 100. For
                    ' example, coupon 5 and price 103 gives 5 - (103 - 100) = 2. At price 98 the
                    ' result stays 5, since a discount is not added. A zero coupon always gives 0,
                    ' whatever the price.
                    If m_oData.CouponRate <> 0 AndAlso m_oData.Price > 100 Then
                        dCash = m_oData.CouponRate - (m_oData.Price - 100)
                    Else
                        dCash = m_oData.CouponRate
                    End If
                    ' dCash uses the same 1.0# scale as the other bond rates, and its sign-based
                    ' colour comes from the same FromNumericValue call.
                    Quote.ListCtrl.AddItem("Short-Term Yield", Formatter.FormatPercentage(dCash, 2, 1.0#, 0.0#), ColorTranslatorEx.FromNumericValue(dCash, False))

                    ' Boolean flags go through FormatBoolean and text fields through FormatString,
                    ' like the rest of the rows.
                    Quote.ListCtrl.AddItem("Callable?", Formatter.FormatBoolean(m_oData.Callable))
                    Quote.ListCtrl.AddItem("Insured?", Formatter.FormatBoolean(m_oData.Insured))
                    Quote.ListCtrl.AddItem("Payment Frequency", Formatter.FormatString(m_oData.PaymentFrequency))
                    Quote.ListCtrl.AddItem("Fitch Rating", Formatter.FormatString(m_oData.BondRating))
                End If
                ' The control's UpdateData runs only after all rows and header values are set, and
                ' the tab is added after that.
                Quote.UpdateData()
                TabCtrl.TabPages.Add(tpQuote)
            End If
            ' The Profile page covers the same four types as Quote, and adds description and
            ' website to the header.
            If m_oData.Type = StockData.InvestmentType.Stock OrElse _
                    m_oData.Type = StockData.InvestmentType.MutualFund OrElse _
                    m_oData.Type = StockData.InvestmentType.ETF OrElse _
                    m_oData.Type = StockData.InvestmentType.Bond Then
                Profile.Company = m_oData.Name
                Profile.Symbol = m_oData.Symbol
                Profile.Info = m_oData.Description
                Profile.Website = m_oData.Website
                ' As with Quote, the reused list is emptied before it is refilled.
                Profile.ListCtrl.Rows.Clear()

                If m_oData.Type = StockData.InvestmentType.Stock Then
                    ' AddHeader inserts a group title row; the items that follow belong visually
                    ' to that group.
                    Profile.ListCtrl.AddHeader("General")
                    Profile.ListCtrl.AddItem("Market", Formatter.FormatString(m_oData.Market))
                    Profile.ListCtrl.AddItem("Sector", Formatter.FormatString(m_oData.Sector))
                    Profile.ListCtrl.AddItem("Industry", Formatter.FormatString(m_oData.Industry))
                    Profile.ListCtrl.AddHeader("Shares")
                    Profile.ListCtrl.AddItem("Shares Outstanding", Formatter.FormatNumber(m_oData.SharesOutstanding, 0, False, 0.0#))
                    ' InsiderShares is treated as a percentage: it is scaled by 0.01 and
                    ' multiplied by the share count to get a number of shares, then shown against
                    ' SharesOutstanding. For example, 1,000,000 shares with InsiderShares 12.5
                    ' passes 125,000 and 1,000,000. The institutional row below uses the same
                    ' conversion.
                    Profile.ListCtrl.AddItem("Insider Shares", Formatter.GetRatioStr(m_oData.SharesOutstanding * (m_oData.InsiderShares * 0.01), m_oData.SharesOutstanding, 0, False, 0.0#))
                    Profile.ListCtrl.AddItem("Institutional Shares", Formatter.GetRatioStr(m_oData.SharesOutstanding * (m_oData.InstitutionalShares * 0.01), m_oData.SharesOutstanding, 0, False, 0.0#))
                    ' ShortShares and ShortShares1M are used as share counts directly, with no
                    ' percentage conversion, against the same outstanding total.
                    Profile.ListCtrl.AddItem("Shares Short", Formatter.GetRatioStr(m_oData.ShortShares, m_oData.SharesOutstanding, 0, False, 0.0#))
                    Profile.ListCtrl.AddItem("Shares Short (Last Month)", Formatter.GetRatioStr(m_oData.ShortShares1M, m_oData.SharesOutstanding, 0, False, 0.0#))
                    ' The change row compares the current short count with last month's count
                    ' (current first), with the colour taken from Calculator.GetGrowth of the same
                    ' pair.
                    Profile.ListCtrl.AddItem("Shares Short (Change)", Formatter.GetGrowthStr(m_oData.ShortShares, m_oData.ShortShares1M, False, 0.0#), ColorTranslatorEx.FromNumericValue(Calculator.GetGrowth(m_oData.ShortShares, m_oData.ShortShares1M, 1.0#), False))

                ElseIf m_oData.Type = StockData.InvestmentType.MutualFund OrElse _
                        m_oData.Type = StockData.InvestmentType.ETF Then
                    ' Funds and ETFs show only category and family, with no header row.
                    Profile.ListCtrl.AddItem("Category", Formatter.FormatString(m_oData.FundCategory))
                    Profile.ListCtrl.AddItem("Family", Formatter.FormatString(m_oData.FundFamily))

                ElseIf m_oData.Type = StockData.InvestmentType.Bond Then
                    ' Bonds show a single category row.
                    Profile.ListCtrl.AddItem("Category", Formatter.FormatString(m_oData.BondCategory))
                End If
                Profile.UpdateData()
                TabCtrl.TabPages.Add(tpProfile)
            End If
            ' Statistics excludes bonds, so a bond has only the Quote and Profile tabs.
            If m_oData.Type = StockData.InvestmentType.Stock OrElse _
                    m_oData.Type = StockData.InvestmentType.MutualFund OrElse _
                    m_oData.Type = StockData.InvestmentType.ETF Then
                Statistics.Company = m_oData.Name
                Statistics.Symbol = m_oData.Symbol

                ' The growth panel's two labels are set to name exactly the two values given to it
                ' on the next lines.
                Statistics.Growth.GrowthLabel1 = "Growth (1-Month)"
                Statistics.Growth.GrowthLabel2 = "Growth (1-Year)"
                Statistics.Growth.Growth1 = m_oData.Growth1Mo
                Statistics.Growth.Growth2 = m_oData.Growth1Yr

                Statistics.ListCtrl.Rows.Clear()

                Statistics.ListCtrl.AddHeader("Valuation")
                Statistics.ListCtrl.AddItem("Price To Earnings", Formatter.FormatNumber(m_oData.PriceToEarnings, 2, False, 0.0#))
                Statistics.ListCtrl.AddItem("Price To Sales", Formatter.FormatNumber(m_oData.PriceToSales, 2, False, 0.0#))
                Statistics.ListCtrl.AddItem("Price To Book", Formatter.FormatNumber(m_oData.PriceToBook, 2, False, 0.0#))

                ' Stocks get market-cap valuation rows here, and the Else branch gives funds and
                ' ETFs return history instead.
                If m_oData.Type = StockData.InvestmentType.Stock Then
                    Statistics.ListCtrl.AddItem("Market Cap", Formatter.FormatNumber(m_oData.MarketCap, 0, False, 0.0#))
                    Statistics.ListCtrl.AddItem("Valuation", Formatter.FormatCurrency(m_oData.Valuation, 0, False, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.Valuation, False))
                    ' Valuation Ratio compares Valuation against MarketCap. It is the only
                    ' GetGrowthStr call in this method that passes True as the third argument.
                    Statistics.ListCtrl.AddItem("Valuation Ratio", Formatter.GetGrowthStr(m_oData.Valuation, m_oData.MarketCap, True, 0.0#), ColorTranslatorEx.FromNumericValue(Calculator.GetGrowth(m_oData.Valuation, m_oData.MarketCap, 1.0#), False))

                Else
                    ' The outer condition allows only three types, so this Else runs for
                    ' MutualFund and ETF only.
                    Statistics.ListCtrl.AddHeader("Return")
                    Statistics.ListCtrl.AddItem("Return (YTD)", Formatter.FormatPercentage(m_oData.YTDReturn, 2, 100.0#, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.YTDReturn, False))
                    Statistics.ListCtrl.AddItem("Return (1-Month)", Formatter.FormatPercentage(m_oData.Return1Mo, 2, 100.0#, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.Return1Mo, False))
                    Statistics.ListCtrl.AddItem("Return (3-Month)", Formatter.FormatPercentage(m_oData.Return3Mo, 2, 100.0#, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.Return3Mo, False))
                    Statistics.ListCtrl.AddItem("Return (1-Year)", Formatter.FormatPercentage(m_oData.Return1Yr, 2, 100.0#, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.Return1Yr, False))
                    Statistics.ListCtrl.AddItem("Return (3-Year)", Formatter.FormatPercentage(m_oData.Return3Yr, 2, 100.0#, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.Return3Yr, False))
                    Statistics.ListCtrl.AddItem("Return (5-Year)", Formatter.FormatPercentage(m_oData.Return5Yr, 2, 100.0#, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.Return5Yr, False))
                    Statistics.ListCtrl.AddItem("Return (10-Year)", Formatter.FormatPercentage(m_oData.Return10Yr, 2, 100.0#, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.Return10Yr, False))
                    Statistics.ListCtrl.AddItem("Best Return (1-Year)", Formatter.FormatPercentage(m_oData.BestReturn1Yr, 2, 100.0#, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.BestReturn1Yr, False))
                    Statistics.ListCtrl.AddItem("Worst Return (1-Year)", Formatter.FormatPercentage(m_oData.WorstReturn1Yr, 2, 100.0#, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.WorstReturn1Yr, False))
                    Statistics.ListCtrl.AddItem("Best Return (3-Year)", Formatter.FormatPercentage(m_oData.BestReturn3Yr, 2, 100.0#, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.BestReturn3Yr, False))
                    Statistics.ListCtrl.AddItem("Worst Return (3-Year)", Formatter.FormatPercentage(m_oData.WorstReturn3Yr, 2, 100.0#, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.WorstReturn3Yr, False))
                    Statistics.ListCtrl.AddItem("Bull Market Return", Formatter.FormatPercentage(m_oData.BullMarketReturn, 2, 100.0#, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.BullMarketReturn, False))
                    Statistics.ListCtrl.AddItem("Bear Market Return", Formatter.FormatPercentage(m_oData.BearMarketReturn, 2, 100.0#, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.BearMarketReturn, False))
                    ' Year counts use zero as the second argument and have no colour.
                    Statistics.ListCtrl.AddItem("Number Of Years Up", Formatter.FormatNumber(m_oData.NumberOfYearsUp, 0, False, 0.0#))
                    Statistics.ListCtrl.AddItem("Number Of Years Down", Formatter.FormatNumber(m_oData.NumberOfYearsDown, 0, False, 0.0#))
                End If

                ' Growth rows appear for every type on this page; the 1-month and 1-year values
                ' repeat those shown in the growth panel above.
                Statistics.ListCtrl.AddHeader("Growth")
                Statistics.ListCtrl.AddItem("Growth (1-Week)", Formatter.FormatPercentage(m_oData.Growth1Wk, 2, 100.0#, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.Growth1Wk, False))
                Statistics.ListCtrl.AddItem("Growth (2-Week)", Formatter.FormatPercentage(m_oData.Growth2Wk, 2, 100.0#, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.Growth2Wk, False))
                Statistics.ListCtrl.AddItem("Growth (1-Month)", Formatter.FormatPercentage(m_oData.Growth1Mo, 2, 100.0#, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.Growth1Mo, False))
                Statistics.ListCtrl.AddItem("Growth (3-Month)", Formatter.FormatPercentage(m_oData.Growth3Mo, 2, 100.0#, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.Growth3Mo, False))
                Statistics.ListCtrl.AddItem("Growth (6-Month)", Formatter.FormatPercentage(m_oData.Growth6Mo, 2, 100.0#, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.Growth6Mo, False))
                Statistics.ListCtrl.AddItem("Growth (1-Year)", Formatter.FormatPercentage(m_oData.Growth1Yr, 2, 100.0#, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.Growth1Yr, False))

                Statistics.ListCtrl.AddHeader("Volatility")
                ' Volatility is the only percentage row in this block with no colour argument.
                Statistics.ListCtrl.AddItem("Volatility", Formatter.FormatPercentage(m_oData.Volatility, 2, 100.0#, 0.0#))

                ' Insider, dividend and split rows are stock-only; funds and ETFs get asset-mix
                ' ratios in the Else branch.
                If m_oData.Type = StockData.InvestmentType.Stock Then
                    Statistics.ListCtrl.AddHeader("Insiders")
                    Statistics.ListCtrl.AddItem("Insiders (1-Week)", Formatter.FormatCurrency(m_oData.Insiders1Wk, 0, False, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.Insiders1Wk, False))
                    Statistics.ListCtrl.AddItem("Insiders (2-Week)", Formatter.FormatCurrency(m_oData.Insiders2Wk, 0, False, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.Insiders2Wk, False))
                    Statistics.ListCtrl.AddItem("Insiders (1-Month)", Formatter.FormatCurrency(m_oData.Insiders1Mo, 0, False, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.Insiders1Mo, False))
                    Statistics.ListCtrl.AddItem("Insiders (3-Month)", Formatter.FormatCurrency(m_oData.Insiders3Mo, 0, False, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.Insiders3Mo, False))
                    Statistics.ListCtrl.AddItem("Insiders (6-Month)", Formatter.FormatCurrency(m_oData.Insiders6Mo, 0, False, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.Insiders6Mo, False))
                    Statistics.ListCtrl.AddItem("Insiders (1-Year)", Formatter.FormatCurrency(m_oData.Insiders1Yr, 0, False, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.Insiders1Yr, False))

                    Statistics.ListCtrl.AddHeader("Dividend")
                    Statistics.ListCtrl.AddItem("Dividend", Formatter.FormatNumber(m_oData.Dividend, 2, False, 0.0#))
                    Statistics.ListCtrl.AddItem("Dividend (Yield)", Formatter.FormatPercentage(m_oData.DividendYield, 2, 100.0#, 0.0#))
                    Statistics.ListCtrl.AddItem("Dividend (Date)", Formatter.FormatDate(m_oData.DividendDate, "ddd, MMM dd, yyyy"))
                    Statistics.ListCtrl.AddItem("Dividend (Ex-Date)", Formatter.FormatDate(m_oData.ExDividendDate, "ddd, MMM dd, yyyy"))

                    Statistics.ListCtrl.AddHeader("Other")
                    ' The split factor is passed as text through FormatString, not as a number.
                    Statistics.ListCtrl.AddItem("Last Split (Factor)", _
                        Formatter.FormatString( _
                        m_oData.LastSplitFactor _
                        ) _
                    )
                    Statistics.ListCtrl.AddItem("Last Split (Date)", Formatter.FormatDate(m_oData.LastSplitDate, "ddd, MMM dd, yyyy"))
                Else
                    ' Cash, stock, bond and other ratios use the same two-place format as the
                    ' valuation ratios.
                    Statistics.ListCtrl.AddHeader("Ratios")
                    Statistics.ListCtrl.AddItem("Cash", Formatter.FormatNumber(m_oData.CashRatio, 2, False, 0.0#))
                    Statistics.ListCtrl.AddItem("Stock", Formatter.FormatNumber(m_oData.StockRatio, 2, False, 0.0#))
                    Statistics.ListCtrl.AddItem("Bond", Formatter.FormatNumber(m_oData.BondRatio, 2, False, 0.0#))
                    Statistics.ListCtrl.AddItem("Other", Formatter.FormatNumber(m_oData.OtherRatio, 2, False, 0.0#))
                End If
                ' Finishes the Statistics page, which is the last page a bond-free fund or ETF
                ' gets before Projection.
                Statistics.UpdateData()
                TabCtrl.TabPages.Add(tpStatistics)
            End If
            ' Financials, Earnings and Industry below are all stock-only.
            If m_oData.Type = StockData.InvestmentType.Stock Then
                Financials.Company = m_oData.Name
                Financials.Symbol = m_oData.Symbol

                ' The growth panel is reused here to show profit margin and revenue growth, with
                ' labels matching those two values.
                Financials.Growth.GrowthLabel1 = "Profit Margin"
                Financials.Growth.GrowthLabel2 = "Revenue Growth"
                Financials.Growth.Growth1 = m_oData.ProfitMargin
                Financials.Growth.Growth2 = m_oData.RevenueGrowth

                Financials.ListCtrl.Rows.Clear()

                ' The first three rows have no header, so they sit above the Revenue group.
                Financials.ListCtrl.AddItem("Fiscal Year Ends", Formatter.FormatString(m_oData.FiscalYearEnd))
                Financials.ListCtrl.AddItem("Last Quarter", Formatter.FormatDate(m_oData.LastQuarter, "ddd, MMM dd, yyyy"))
                Financials.ListCtrl.AddItem("Earnings Release", Formatter.FormatDate(m_oData.EarningsDate, "ddd, MMM dd, yyyy"))

                Financials.ListCtrl.AddHeader("Revenue")
                Financials.ListCtrl.AddItem("Revenue", Formatter.FormatCurrency(m_oData.Revenue, 0, False, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.Revenue, False))
                Financials.ListCtrl.AddItem("Revenue Growth", Formatter.FormatPercentage(m_oData.RevenueGrowth, 2, 100.0#, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.RevenueGrowth, False))

                Financials.ListCtrl.AddHeader("Income")
                Financials.ListCtrl.AddItem("Gross Profit", Formatter.FormatCurrency(m_oData.GrossProfit, 0, False, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.GrossProfit, False))
                Financials.ListCtrl.AddItem("EBITDA", Formatter.FormatCurrency(m_oData.EBITDA, 0, False, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.EBITDA, False))
                Financials.ListCtrl.AddItem("Net Income", Formatter.FormatCurrency(m_oData.NetIncome, 0, False, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.NetIncome, False))
                Financials.ListCtrl.AddItem("Profit Margin", Formatter.FormatPercentage(m_oData.ProfitMargin, 2, 100.0#, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.ProfitMargin, False))
                Financials.ListCtrl.AddItem("Operating Margin", Formatter.FormatPercentage(m_oData.OperatingMargin, 2, 100.0#, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.OperatingMargin, False))

                Financials.ListCtrl.AddHeader("Balance Sheet")
                Financials.ListCtrl.AddItem("Total Cash", Formatter.FormatCurrency(m_oData.TotalCash, 0, False, 0.0#))
                Financials.ListCtrl.AddItem("Total Debt", Formatter.FormatCurrency(m_oData.TotalDebt, 0, False, 0.0#))
                Financials.ListCtrl.AddItem("Return On Assets", Formatter.FormatPercentage(m_oData.ReturnOnAssets, 2, 100.0#, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.ReturnOnAssets, False))
                Financials.ListCtrl.AddItem("Return On Equity", Formatter.FormatPercentage(m_oData.ReturnOnEquity, 2, 100.0#, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.ReturnOnEquity, False))

                Financials.ListCtrl.AddHeader("Cash Flow")
                Financials.ListCtrl.AddItem("Operating Cash Flow", Formatter.FormatCurrency(m_oData.OperatingCashFlow, 0, False, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.OperatingCashFlow, False))
                Financials.ListCtrl.AddItem("Levered Free Cash Flow", Formatter.FormatCurrency(m_oData.LeveredFreeCashFlow, 0, False, 0.0#), ColorTranslatorEx.FromNumericValue(m_oData.LeveredFreeCashFlow, False))

                Financials.ListCtrl.AddHeader("Ratios")
                Financials.ListCtrl.AddItem("Debt-To-Equity", Formatter.FormatNumber(m_oData.DebtToEquity, 2, False, 0.0#))
                Financials.ListCtrl.AddItem("Current Ratio", Formatter.FormatNumber(m_oData.CurrentRatio, 2, False, 0.0#))

                ' As on the other pages, the Financials control is refreshed only after all its
                ' rows and panel values are set.
                Financials.UpdateData()
                TabCtrl.TabPages.Add(tpFinancials)
            End If
            ' Earnings has no list; it takes eight estimate values (company and industry, each for
            ' this and next quarter and this and next year) and draws them in its own UpdateData.
            If m_oData.Type = StockData.InvestmentType.Stock Then
                Earnings.Company = m_oData.Name
                Earnings.Symbol = m_oData.Symbol

                Earnings.EstimateQtr = m_oData.EarningsEstimate
                Earnings.EstimateNextQtr = m_oData.EarningsEstimateNextQtr
                Earnings.EstimateYr = m_oData.EarningsEstimate1Yr
                Earnings.EstimateNextYr = m_oData.EarningsEstimateNextYr

                Earnings.IndustryEstimateQtr = m_oData.IndustryEarningsEstimate
                Earnings.IndustryEstimateNextQtr = m_oData.IndustryEarningsEstimateNextQtr
                Earnings.IndustryEstimateYr = m_oData.IndustryEarningsEstimate1Yr
                Earnings.IndustryEstimateNextYr = m_oData.IndustryEarningsEstimateNextYr

                Earnings.UpdateData()
                TabCtrl.TabPages.Add(tpEarnings)
            End If
            ' The Industry page gets no Company or Symbol, only industry-level values.
            If m_oData.Type = StockData.InvestmentType.Stock Then
                Industry.Industry = m_oData.Industry
                Industry.Sector = m_oData.Sector
                ' CInt rounds IndustryRank to the nearest whole number, with halves going to the
                ' even neighbour, and throws an OverflowException if the value lies outside
                ' Integer range.
                Industry.Rank = CInt(m_oData.IndustryRank)
                ' Count is a fixed 215 set here rather than read from the profile, and it is
                ' passed to the Industry control alongside Rank.
                Industry.Count = 215
                Industry.Growth1Mo = m_oData.IndustryGrowth1Mo
                Industry.Growth1Yr = m_oData.IndustryGrowth1Yr
                Industry.UpdateData()
                TabCtrl.TabPages.Add(tpIndustry)
            End If
            ' Projection applies to stocks, funds and ETFs, and is always their last tab.
            If m_oData.Type = StockData.InvestmentType.Stock OrElse _
                    m_oData.Type = StockData.InvestmentType.MutualFund OrElse _
                    m_oData.Type = StockData.InvestmentType.ETF Then
                Projection.Company = m_oData.Name
                Projection.Symbol = m_oData.Symbol

                ' The current price is passed with both projected prices.
                Projection.Price = m_oData.Price
                Projection.ProjPrice1Mo = m_oData.ProjPrice1Mo
                Projection.ProjPrice1Yr = m_oData.ProjPrice1Yr

                Projection.UpdateData()
                TabCtrl.TabPages.Add(tpProjection)
            End If
            ' The earlier selection is restored by position, not by page. If a stock was showing
            ' Financials (index 3) and the new profile is a fund, index 3 is now Projection. If a
            ' stock was on Projection (index 6) and the new profile is a bond with two tabs, 2 > 6
            ' fails and the default selection stays.
            If iPreviouslySelectedTab >= 0 AndAlso _
                TabCtrl.TabCount > iPreviouslySelectedTab Then
                TabCtrl.SelectTab(iPreviouslySelectedTab)
            End If
            ' The tab control is repainted after its pages and selection have changed.
            TabCtrl.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Detaches all seven pages without disposing them, so the fields still hold them for
    ''' UpdateData to re-add. The constructor and UpdateData both call this, and pages that are not
    ''' currently attached are passed to Remove as well.
    ''' </summary>
    Public Sub Intialize()
        TabCtrl.TabPages.Remove(tpQuote)
        TabCtrl.TabPages.Remove(tpProfile)
        TabCtrl.TabPages.Remove(tpStatistics)
        TabCtrl.TabPages.Remove(tpFinancials)
        TabCtrl.TabPages.Remove(tpEarnings)
        TabCtrl.TabPages.Remove(tpIndustry)
        TabCtrl.TabPages.Remove(tpProjection)
    End Sub

    Private Sub ReportView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' The tab control is repainted whenever the view is resized, so its layout follows the new
    ''' size.
    ''' </summary>
    Private Sub ReportView_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        TabCtrl.Refresh()
    End Sub

    ''' <summary>
    ''' Size changes also repaint the tab control, the same as the Resize handler.
    ''' </summary>
    Private Sub ReportView_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        TabCtrl.Refresh()
    End Sub
End Class
