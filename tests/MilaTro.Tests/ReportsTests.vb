''' <summary>
''' 008: the report panes of the main window.
''' </summary>
Public Class ReportsTests

    ''' <summary>
    ''' Reads a report list as label-to-value pairs, keyed by the first cell with the second cell as
    ''' the value. Rows with no label are skipped, and a repeated label keeps its last value.
    ''' </summary>
    Private Function GetRows(ByVal oList As ReportList) As Dictionary(Of String, String)
        Dim oRows As New Dictionary(Of String, String)
        For Each oRow As DataGridViewRow In oList.Rows
            If Not IsNothing(oRow.Cells(0).Value) Then oRows(CStr(oRow.Cells(0).Value)) = CStr(oRow.Cells(1).Value)
        Next
        Return oRows
    End Function

    <Fact>
    Public Sub ReportView_ShowsTheTabsOfEachTypeWithTheProfileValues()
        Dim oView As New ReportView
        ' The tab control is reached by its member name through UiHelper, so renaming it breaks
        ' the test.
        Dim oTabs As TabControl = UiHelper.GetMember(Of TabControl)(oView, "TabCtrl")
        ' A zero P/E checks the N/A rule, and an EPS of 2.5 checks number formatting.
        Dim oProfile As New StockData.Profile With {.Type = StockData.InvestmentType.Stock, .Name = "Acme Industries", .Symbol = "ACME", .Exchange = "NYSE", .Price = 53.04, .PriceToEarnings = 0, .EarningsPerShare = 2.5}

        ' After each change of type, Data is assigned again and UpdateData is called so the tabs
        ' and lists are rebuilt.
        oView.Data = oProfile
        oView.UpdateData()
        ' A stock gets all seven tabs, in this order.
        Assert.Equal({"Quote", "Profile", "Statistics", "Financials", "Earnings", "Industry", "Projection"}, oTabs.TabPages.Cast(Of TabPage).Select(Function(p) p.Text).ToArray)
        ' The quote rows are found through the Quote pane's ListCtrl member.
        Dim oQuote As Dictionary(Of String, String) = GetRows(UiHelper.GetMember(Of ReportList)(UiHelper.GetMember(Of Quote)(oView, "Quote"), "ListCtrl"))
        Assert.Equal("NYSE", oQuote("Exchange"))
        Assert.Equal("2.50", oQuote("EPS"))
        ' A zero shows as N/A.
        Assert.Equal("N/A", oQuote("P/E"))

        ' A mutual fund drops Financials, Earnings and Industry but keeps Projection last.
        oProfile.Type = StockData.InvestmentType.MutualFund
        oView.Data = oProfile
        oView.UpdateData()
        Assert.Equal({"Quote", "Profile", "Statistics", "Projection"}, oTabs.TabPages.Cast(Of TabPage).Select(Function(p) p.Text).ToArray)

        ' A bond keeps only Quote and Profile, and its quote list has no Exchange row.
        oProfile.Type = StockData.InvestmentType.Bond
        oView.Data = oProfile
        oView.UpdateData()
        Assert.Equal({"Quote", "Profile"}, oTabs.TabPages.Cast(Of TabPage).Select(Function(p) p.Text).ToArray)
        Assert.False(GetRows(UiHelper.GetMember(Of ReportList)(UiHelper.GetMember(Of Quote)(oView, "Quote"), "ListCtrl")).ContainsKey("Exchange"))
    End Sub

    <Fact>
    Public Sub Rating_ClampsItsValuesTo0To100()
        ' A value outside 0 to 100 is stored as the nearer bound, so 120 becomes 100 and -5
        ' becomes 0, while 55 is kept.
        Dim oRating As New Rating With {.Overall = 120, .Risk = -5, .Growth = 55}
        Assert.Equal(100.0, oRating.Overall)
        Assert.Equal(0.0, oRating.Risk)
        Assert.Equal(55.0, oRating.Growth)
        ' Unset ratings stay NaN, apart from a real 0.
        Assert.True(Double.IsNaN(oRating.Value))
    End Sub

    <Fact>
    Public Sub PaintedPanes_ProjectionRecomputesGrowth_MarketAnalysisFallsBackToToday()
        ' The given 0.9 is replaced when the pane paints, because growth is worked out from the
        ' prices: 55 / 50 - 1 = 0.1 for a month, and 40 / 50 - 1 = -0.2 for a year.
        Dim oProjection As New Projection With {.Size = New Size(300, 300), .Company = "Acme", .Price = 50, .ProjPrice1Mo = 55, .ProjPrice1Yr = 40, .ProjGrowth1Mo = 0.9}
        ' DrawToBitmap runs the paint code, which is where the growth values are recomputed.
        oProjection.DrawToBitmap(New Bitmap(300, 300), New Rectangle(0, 0, 300, 300))
        Assert.Equal(0.1, oProjection.ProjGrowth1Mo, 6)
        Assert.Equal(-0.2, oProjection.ProjGrowth1Yr, 6)

        ' Without an overall rating the Overall Risk box shows Today's, also after Today changes.
        Dim oMarket As New MartketAnalysis With {.Size = New Size(300, 300), .Overall = 0, .Today = 58}
        ' The first paint happens with Overall at zero, and Today is then changed to 20 before the
        ' pane is drawn again.
        oMarket.DrawToBitmap(New Bitmap(300, 300), New Rectangle(0, 0, 300, 300))
        oMarket.Today = 20
        ' The reference pane sets Overall to 20 directly, so its drawing must match the pane that
        ' falls back to Today.
        Dim oSet As New MartketAnalysis With {.Size = New Size(300, 300), .Overall = 20, .Today = 58}
        Dim oShown As New Bitmap(300, 300), oExpected As New Bitmap(300, 300)
        oMarket.DrawToBitmap(oShown, New Rectangle(0, 0, 300, 300))
        oSet.DrawToBitmap(oExpected, New Rectangle(0, 0, 300, 300))
        ' Pixels are compared on a grid with a step of 5, from (10, 10) to (140, 90).
        For nX As Integer = 10 To 140 Step 5
            For nY As Integer = 10 To 90 Step 5
                Assert.Equal(oExpected.GetPixel(nX, nY), oShown.GetPixel(nX, nY))
            Next
        Next
        ' Falling back to Today changes only what is drawn; the Overall property itself stays at
        ' 0.
        Assert.Equal(0.0, oMarket.Overall)
    End Sub

End Class
