Imports System.IO
Imports ZalvaRo.Data

''' <summary>
''' 006: the chart and its saved layout, the lookup dialog, the options dialog, ThreadHandler, and
''' the picks dialog and its cards.
''' </summary>
Public Class ControlsTests

    ''' <summary>
    ''' Thirty bars, oldest 100, then alternately up 3 and down 1: the newest close is 131 and the
    ''' one twenty bars before it 111. Open is Close - 1, Low Close - 2, High Close + 1, and the
    ''' volume of bar k (newest 0) is 1000 * (k + 1).
    ''' </summary>
    Public Shared Function GetSeries() As StockData
        ' Bars are added newest first: index k runs from the newest bar (k = 0) back to the oldest
        ' (k = 29), one calendar day earlier per step.
        Dim oStockData As New StockData
        For k As Integer = 0 To 29
            ' nMoves counts the moves since the oldest bar, which has none and closes at 100.
            ' Moves alternate up 3 and down 1, starting with an up, so after n moves there are
            ' Ceiling(n / 2) ups and Floor(n / 2) downs.
            Dim nMoves As Integer = 29 - k
            ' Worked examples: k = 0 gives 29 moves, 15 up and 14 down, so 100 + 45 - 14 = 131. k
            ' = 20 gives 9 moves, so 100 + 15 - 4 = 111. k = 1 gives 128, so the closes alternate
            ' downwards from the newest bar: 131, 128, 129, 126 and so on.
            Dim nClose As Double = 100 + 3 * Math.Ceiling(nMoves / 2) - Math.Floor(nMoves / 2)
            ' The arguments follow the summary's prices: open Close - 1, high Close + 1, low Close
            ' - 2, then the close and the volume. The newest bar therefore has volume 1000 and the
            ' oldest 30000.
            oStockData.Add(New Date(2024, 3, 1).AddDays(-k), nClose - 1, nClose + 1, nClose - 2, nClose, 1000 * (k + 1))
        Next
        Return oStockData
    End Function

    ' the panes that the chart draws (it keeps them to itself)
    Public Shared Function GetCharts(ByVal oChart As Chart) As List(Of Chart.ChartView)
        ' Reads the chart's private oCharts field by reflection, so renaming that field or
        ' changing its type breaks every test that calls this. MainTests uses it as well. The list
        ' is the chart's own, not a copy, so its panes can be inspected after SetData.
        Return CType(GetType(Chart).GetField("oCharts", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(oChart), List(Of Chart.ChartView))
    End Function

    ' the default panes of the main window
    Private Sub AddDefaultPanes(ByVal oChart As Chart)
        ' The order of panes and of series within each pane matters. Tests address them by index:
        ' pane 1 series 1 is Projection, and pane 2 series 1 is MACD.
        Dim oPanes As Chart.Indicator.IndicatorType()() = {
            New Chart.Indicator.IndicatorType() {Chart.Indicator.IndicatorType.Price},
            New Chart.Indicator.IndicatorType() {Chart.Indicator.IndicatorType.Analysis, Chart.Indicator.IndicatorType.Projection},
            New Chart.Indicator.IndicatorType() {Chart.Indicator.IndicatorType.Volume, Chart.Indicator.IndicatorType.MACD}}
        ' Each pane's height ratio: the three add up to 100. The reload test expects the middle
        ' pane's 60 back from the saved layout.
        Dim nRatios As Double() = {20, 60, 20}
        For i As Integer = 0 To 2
            ' Each pane gets an empty title and its ratio. One series per indicator type is added,
            ' with only IndicatorType set.
            Dim oView As New Chart.ChartView("", nRatios(i))
            For Each oType As Chart.Indicator.IndicatorType In oPanes(i)
                oView.AddSeries(New Chart.ChartSeries With {.IndicatorType = oType})
            Next
            oChart.AddChart(oView)
        Next
    End Sub

    ''' <summary>
    ''' The chart comes back through the ByRef argument, and the form that holds it is the return
    ''' value, so callers can dispose both with one Using.
    ''' </summary>
    Private Function GetChartForm(ByVal sFolder As String, ByRef oChart As Chart) As Form
        Dim oForm As New Form With {.Width = 800, .Height = 600}
        oChart = New Chart With {.Dock = DockStyle.Fill}
        oForm.Controls.Add(oChart)
        ' All three files live in sFolder. The folder need not exist: the first test passes a
        ' random path it never creates, and the chart then has nothing to load.
        oChart.Initialize(Path.Combine(sFolder, "ChartLayout.tsf"), Path.Combine(sFolder, "ChartSettings.tsf"), Path.Combine(sFolder, "ChartIndicators.tsf"))
        Return oForm
    End Function

    <Fact>
    Public Sub Chart_FillsEachDefaultPaneFromTheStockData()
        Dim oChart As Chart = Nothing
        Using oForm As Form = GetChartForm(Path.Combine(Path.GetTempPath, Path.GetRandomFileName), oChart)
            ' A fresh folder has no layout file, so LoadFromFile gives False and the panes below
            ' are the only ones.
            Assert.False(oChart.LoadFromFile)
            AddDefaultPanes(oChart)
            oForm.Show()
            oChart.SetData(GetSeries())
            ' oLast(v, s) gives the last data point of series s in pane v, which is the newest
            ' bar.
            Dim oLast As Func(Of Integer, Integer, Chart.ChartData) = Function(v, s) GetCharts(oChart)(v).Series(s).Data.Last
            ' SetData is not assumed to finish at once. Messages are pumped until pane 2's second
            ' series, the last one added, holds all 30 points, and only then are the values read.
            Assert.True(UiHelper.Pump(Function() GetCharts(oChart)(2).Series(1).Data.Count = 30))

            ' Price: close, open, low, high of the newest bar.
            Assert.Equal(131.0, oLast(0, 0).YValue)
            ' YValue2, YValue3 and YValue4 hold open, low and high. For the newest close of 131,
            ' these are 131 - 1, 131 - 2 and 131 + 1.
            Assert.Equal(130.0, oLast(0, 0).YValue2)
            Assert.Equal(129.0, oLast(0, 0).YValue3)
            Assert.Equal(132.0, oLast(0, 0).YValue4)
            ' Analysis: growth over 20 bars, (131 - 111) / 111, in percent.
            Assert.Equal(2000.0 / 111.0, oLast(1, 0).YValue, 6)
            ' Projection: ten gains of 3 and ten losses of 1 average a move of 1: 1 / 131 * 20.
            Assert.Equal(2000.0 / 131.0, oLast(1, 1).YValue, 6)
            ' Volume of the newest bar; MACD (12, 26, 9) needs 53 bars, so thirty give none.
            Assert.Equal(1000.0, oLast(2, 0).YValue)
            ' A point the indicator cannot compute is NaN rather than missing, so every series
            ' still has 30 points.
            Assert.True(Double.IsNaN(oLast(2, 1).YValue))
            ' The oldest point has no 20 bars before it.
            Assert.True(Double.IsNaN(GetCharts(oChart)(1).Series(0).Data.First.YValue))
        End Using
    End Sub

    <Fact>
    Public Sub Chart_LayoutAndIndicatorsSaved_LoadIntoANewChart()
        ' This test creates its folder, unlike the first, because SaveLayout and the indicators
        ' dialog write into it. The second chart then reads from the same folder.
        Dim sFolder As String = Path.Combine(Path.GetTempPath, Path.GetRandomFileName)
        Directory.CreateDirectory(sFolder)
        Dim oChart As Chart = Nothing
        Using oForm As Form = GetChartForm(sFolder, oChart)
            AddDefaultPanes(oChart)
            oForm.Show()
            ' Lets the shown form handle its pending messages before the modal indicators dialog
            ' opens.
            Application.DoEvents()
            ' In the indicators dialog, a new row of chart 1 is picked in its cells as a thick moving
            ' average of ten bars; confirmed, the dialog writes its file.
            Dim oCall As Action(Of Object, String, EventArgs) = Sub(o, sMethod, e) GetType(DataGridView).GetMethod(sMethod, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(o, {e})
            ' a click on a cell of the list, which opens its editor
            Dim oOpen As Func(Of ReportList, Integer, Integer, ComboBox) = Function(oList, nColumn, nRow)
                                                                               ' Raises the grid's protected OnCellMouseClick by
                                                                               ' reflection, passing the column and row as a left
                                                                               ' single click would. It then returns the cell's
                                                                               ' editing control as a ComboBox, and the cast fails
                                                                               ' if that cell's editor is another control.
                                                                               oCall(oList, "OnCellMouseClick", New DataGridViewCellMouseEventArgs(nColumn, nRow, 1, 1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)))
                                                                               Return CType(oList.EditingControl, ComboBox)
                                                                           End Function
            ' Errors recorded by both UiHelpers are gathered here and checked only after every
            ' dialog has closed.
            Dim oErrors As New List(Of Exception)
            ' Filled inside the dialog with the text shown when row 0, column 1 is opened. It is
            ' checked afterwards against "Candlestick", the Price row's entry.
            Dim sOpened As String = Nothing
            Dim oPick As Action(Of Form) =
                Sub(f)
                    ' Find searches all child controls. Indexing its result with (0) throws if the
                    ' dialog has no control of that name.
                    Dim oList As ReportList = CType(f.Controls.Find("ReportList", True)(0), ReportList)
                    ' Opened, an editor shows its cell's own entry.
                    Dim oCombo As ComboBox = oOpen(oList, 1, 0)
                    sOpened = oCombo.Text
                    ' Closing the drop-down and ending the edit lets the next click start a fresh
                    ' edit in another cell.
                    oCombo.DroppedDown = False
                    oList.EndEdit()

                    ' The row that btnAdd adds is row 1, which the cell edits and the parameters
                    ' click below address.
                    CType(f.Controls.Find("btnAdd", True)(0), Button).PerformClick()
                    ' Column 0 sets the indicator and column 4 its line. After reload, "Thick"
                    ' comes back as a Width of 5 on the new series.
                    For Each oCell As KeyValuePair(Of Integer, String) In {New KeyValuePair(Of Integer, String)(0, "Moving Average"), New KeyValuePair(Of Integer, String)(4, "Thick")}
                        oCombo = oOpen(oList, oCell.Key, 1)
                        ' FindStringExact returns -1 for text that is not in the list, which would
                        ' clear the selection instead of picking an entry.
                        oCombo.SelectedIndex = oCombo.FindStringExact(oCell.Value)
                        oCombo.DroppedDown = False
                        oList.EndEdit()
                    Next
                    ' The parameters dialog, opened from the answer to this one, gets its own answer.
                    Using oParameters As New UiHelper With {.OnDialog = Sub(p)
                                                                            ' Every dialog opened while oParameters is alive
                                                                            ' reaches this handler, so anything other than the
                                                                            ' parameters dialog is ignored.
                                                                            If Not TypeOf p Is ParameterDialog Then Return
                                                                            Dim oGrid As OptionList = UiHelper.GetMember(Of OptionList)(p, "Grid")
                                                                            ' Column 3 of the grid's last row becomes 10. This
                                                                            ' is the ten-bar period that the reloaded moving
                                                                            ' average is computed over.
                                                                            oGrid.Rows(oGrid.Rows.Count - 1).Cells(3).Value = 10
                                                                            CType(p.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                                                        End Sub}
                        ' A content click on column 5 of row 1 opens the parameters dialog. It
                        ' must happen inside this Using so that oParameters answers it.
                        oCall(oList, "OnCellContentClick", New DataGridViewCellEventArgs(5, 1))
                        ' The inner helper's errors are copied before it is disposed at End Using.
                        oErrors.AddRange(oParameters.Errors)
                    End Using
                    ' OK on the indicators dialog, which writes the indicators file.
                    CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                End Sub
            ' ShowIndicators opens the dialog, and oPick fills and confirms it through OnDialog.
            ' Errors are read before the helper is disposed.
            Using oUi As New UiHelper With {.OnDialog = oPick}
                oChart.ShowIndicators()
                oErrors.AddRange(oUi.Errors)
            End Using
            Assert.Empty(oErrors)
            Assert.Equal("Candlestick", sOpened)
            ' SaveLayout writes the layout file. Together with the indicators file, it is what the
            ' second chart loads.
            Assert.True(oChart.SaveLayout())
        End Using

        Dim oLoaded As Chart = Nothing
        Using oForm As Form = GetChartForm(sFolder, oLoaded)
            ' A new chart given the same three paths rebuilds its panes from the saved files
            ' instead of starting empty.
            Assert.True(oLoaded.LoadFromFile)
            Assert.Equal(3, GetCharts(oLoaded).Count)
            Assert.Equal(Chart.Indicator.IndicatorType.Projection, GetCharts(oLoaded)(1).Series(1).IndicatorType)
            Assert.Equal(Chart.Indicator.IndicatorType.MACD, GetCharts(oLoaded)(2).Series(1).IndicatorType)
            Assert.Equal(60.0, GetCharts(oLoaded)(1).Ratio)
            ' The added row went into pane 0, so it loads as that pane's second series, after
            ' Price.
            Dim oAverage As Chart.ChartSeries = GetCharts(oLoaded)(0).Series(1)
            Assert.Equal(Chart.Indicator.IndicatorType.MovingAverage, oAverage.IndicatorType)
            Assert.Equal(5, oAverage.Width)
            ' Drawn over ten bars: the newest ten closes average 125.5.
            oForm.Show()
            oLoaded.SetData(GetSeries())
            Assert.True(UiHelper.Pump(Function() oAverage.Data.Count = 30))
            ' Closes for k = 0 to 9 are 131, 128, 129, 126, 127, 124, 125, 122, 123 and 120. They
            ' sum to 1255, and 1255 / 10 = 125.5.
            Assert.Equal(125.5, oAverage.Data.Last.YValue)
        End Using
    End Sub

    <Fact>
    Public Sub Chart_XLabelsOfATwoSeriesPaneWithWeeklyBars_NameEachMonthOnce()
        Dim oChart As Chart = Nothing
        Using oForm As Form = GetChartForm(Path.Combine(Path.GetTempPath, Path.GetRandomFileName), oChart)
            ' One pane at ratio 100 holds both series.
            Dim oView As New Chart.ChartView("", 100)
            oView.AddSeries(New Chart.ChartSeries With {.IndicatorType = Chart.Indicator.IndicatorType.Price})
            oView.AddSeries(New Chart.ChartSeries With {.IndicatorType = Chart.Indicator.IndicatorType.MovingAverage})
            oChart.AddChart(oView)
            ' Axis labels are turned on after the pane is added to the chart.
            oView.ShowXAxisLabels = True
            oForm.Show()
            Application.DoEvents()
            ' 9 Months in weekly bars, over 200 days of bars from the end of March to October.
            Dim cbbPeriod As ToolStripComboBox = UiHelper.GetMember(Of ToolStripComboBox)(oChart, "cbbPeriod")
            cbbPeriod.SelectedIndex = cbbPeriod.FindStringExact("9 Months")
            Dim cbbSpan As ToolStripComboBox = UiHelper.GetMember(Of ToolStripComboBox)(oChart, "cbbSpan")
            cbbSpan.SelectedIndex = cbbSpan.FindStringExact("1 Week")
            ' Two hundred daily bars go back one day at a time from the newest, all with the same
            ' prices and volume, so only the dates shape the labels.
            Dim oStockData As New StockData
            For k As Integer = 0 To 199
                oStockData.Add(New Date(2024, 10, 15).AddDays(-k), 50, 52, 49, 51, 1000)
            Next
            oChart.SetData(oStockData)

            ' The label builder is a private field of the view, and its XLabels, IsMonth and Title
            ' are read by reflection. Renaming any of them breaks this test.
            Dim oBuilder As Object = GetType(Chart.ChartView).GetField("oLabelBuilder", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(oView)
            Dim oMonths As Func(Of List(Of String)) = Function() CType(oBuilder.GetType.GetProperty("XLabels").GetValue(oBuilder), IEnumerable).Cast(Of Object) _
                .Where(Function(x) CBool(x.GetType.GetField("IsMonth").GetValue(x))).Select(Function(x) CStr(x.GetType.GetField("Title").GetValue(x))).ToList
            ' Labels are built asynchronously with the data, so messages are pumped until at least
            ' one month label exists.
            Assert.True(UiHelper.Pump(Function() oMonths().Count > 0))
            ' April's label falls on the pane's first week, which bears none.
            Assert.Equal({"May", "Jun", "Jul", "Aug", "Sep", "Oct"}, oMonths().ToArray)
        End Using
    End Sub

    ''' <summary>
    ''' Every column is typed String. Each row array is handed to AddRow in column order.
    ''' </summary>
    Private Function GetTable(ByVal sColumns As String(), ByVal ParamArray oRows()() As Object) As DataTableEx
        Dim oTable As New DataTableEx
        For Each sColumn As String In sColumns
            oTable.AddColumn(sColumn, GetType(String))
        Next
        For Each oRow As Object() In oRows
            oTable.AddRow(oRow)
        Next
        Return oTable
    End Function

    <Fact>
    Public Sub LookupDialog_SearchesByKeywordTypeAndMarket()
        Dim oDlg As New LookupDialog
        oDlg.Investments = GetTable({"Symbol", "Name", "Type", "Category", "Market"},
            {"ACME", "Acme Industries", "Stock", "Industrials", "United States"},
            {"BRVO", "Bravo Software", "Stock", "Technology", "United States"},
            {"TB10", "Treasury Bond", "Bond", "Government", "United States"},
            {"MAPL", "Maple Resources", "Stock", "Materials", "Canada"})
        ' Types pair an ID with a name, categories name their type, and markets pair an ID with a
        ' name. The investments table refers to all of these by name.
        oDlg.InvestmentTypes = GetTable({"ID", "Name"}, {"1", "Stock"}, {"4", "Bond"})
        oDlg.InvestmentCategories = GetTable({"Name", "Type"}, {"Industrials", "Stock"}, {"Technology", "Stock"}, {"Government", "Bond"})
        oDlg.Markets = GetTable({"ID", "Name"}, {"1", "United States"}, {"2", "Canada"})
        ' The defaults pick the type and market that the dialog filters on when it opens.
        oDlg.DefaultInvestmentType = "Stock"
        oDlg.DefaultMarket = "United States"

        Using oUi As New UiHelper
            oDlg.Show()
            ' Messages are pumped until the dialog's Opacity reaches 1, and only then is its list
            ' read.
            Assert.True(UiHelper.Pump(Function() oDlg.Opacity = 1))
            Dim oList As ReportList = UiHelper.GetMember(Of ReportList)(oDlg, "List")
            ' oSymbols reads column 0 of every row now in the list, in display order.
            Dim oSymbols As Func(Of String()) = Function() oList.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)).ToArray
            ' The default type and market: the two US stocks.
            Assert.Equal({"ACME", "BRVO"}, oSymbols().OrderBy(Function(x) x).ToArray)

            ' A keyword narrows them.
            UiHelper.GetMember(Of ToolStripTextBox)(oDlg, "txtSearch").Text = "soft"
            UiHelper.GetMember(Of ToolStripButton)(oDlg, "btnSearch").PerformClick()
            Assert.True(UiHelper.Pump(Function() oList.Rows.Count = 1))
            Assert.Equal("BRVO", oSymbols()(0))

            ' Another type and market: no keyword applies to a combo change.
            UiHelper.GetMember(Of ToolStripComboBox)(oDlg, "cbbMarket").SelectedIndex = 1
            ' Index 1 of the market combo is Canada. With the type still Stock, only MAPL matches.
            Assert.True(UiHelper.Pump(Function() oList.Rows.Count = 1 AndAlso oSymbols()(0) = "MAPL"))

            ' A keyword that finds nothing empties the list and says so.
            UiHelper.GetMember(Of ToolStripTextBox)(oDlg, "txtSearch").Text = "nothing like it"
            UiHelper.GetMember(Of ToolStripButton)(oDlg, "btnSearch").PerformClick()
            ' UiHelper collects the text of each message shown. The test waits until exactly one
            ' has appeared.
            Assert.True(UiHelper.Pump(Function() oUi.Messages.Count = 1))
            Assert.Equal("No Investments Found!", oUi.Messages(0))
            Assert.Equal(0, oList.Rows.Count)
            ' The dialog was shown modeless, so it is closed here before the helper is disposed.
            oDlg.Close()
        End Using
    End Sub

    <Fact>
    Public Sub OptionsDialog_SavedSettingsAreReadBackByName()
        ' GetTempFileName creates an empty file. Both dialogs are given it, the first to save and
        ' the second to read.
        Dim sFile As String = Path.GetTempFileName
        ' Both dialogs get the same groups and settings through this one function, so the second
        ' can only differ from the defaults through the saved file.
        Dim oCreate As Func(Of OptionsDialog) = Function()
                                                    Dim oDlg As New OptionsDialog(sFile)
                                                    oDlg.AddGroup("General")
                                                    oDlg.AddSubGroup("Analyzation", True)
                                                    ' The default for Analyze_AutoComplete is True,
                                                    ' which GetSettingValue returns before any change is
                                                    ' made.
                                                    oDlg.AddSetting("Auto Complete", "Analyze_AutoComplete", OptionList.SettingType.YesNo, True, True, True)
                                                    oDlg.AddSetting("Pointer", "Pointer_Color", OptionList.SettingType.Color, Color.Red, True, True)
                                                    Return oDlg
                                                End Function
        Dim oOptions As OptionsDialog = oCreate()
        Assert.Equal(True, oOptions.GetSettingValue("Analyze_AutoComplete"))
        oOptions.SetSettingValue("Analyze_AutoComplete", False)
        oOptions.SetSettingValue("Pointer_Color", Color.Blue)
        ' Save writes the changed values to sFile and reports success.
        Assert.True(oOptions.Save())

        ' The new dialog registers the same settings with their defaults, yet reads back the saved
        ' False and Blue.
        Dim oLoaded As OptionsDialog = oCreate()
        Assert.Equal(False, oLoaded.GetSettingValue("Analyze_AutoComplete"))
        ' Compared as ARGB values, because Color equality also compares whether the colour is a
        ' named one.
        Assert.Equal(Color.Blue.ToArgb, CType(oLoaded.GetSettingValue("Pointer_Color"), Color).ToArgb)
        ' An unknown setting name gives Nothing rather than an error.
        Assert.Null(oLoaded.GetSettingValue("No_Such_Setting"))
    End Sub

    <Fact>
    Public Sub ThreadHandler_RunsTheJobAndClosesItsDialog()
        ' Declared before the handler is built so that the job's lambda can call oHandler.Close.
        Dim oHandler As ThreadHandler = Nothing
        ' The job blocks on this event for up to 20000 ms, which keeps the status dialog open
        ' while the test checks its label.
        Dim oSeen As New Threading.ManualResetEvent(False)
        Dim bDone As Boolean = False
        oHandler = New ThreadHandler(Sub()
                                         oSeen.WaitOne(20000)
                                         bDone = True
                                         ' The job closes its own handler, and this is what
                                         ' removes the status dialog.
                                         oHandler.Close()
                                     End Sub, ThreadHandler.StatusType.Standard)
        ' The status dialog is found among the application's open forms, giving Nothing once it
        ' has closed.
        Dim oStatus As Func(Of StatusDlg) = Function() Application.OpenForms.OfType(Of StatusDlg).FirstOrDefault
        oHandler.Start("Working...")
        ' The status dialog shows while the job runs, and goes once the job closes it.
        Assert.True(UiHelper.Pump(Function() Not IsNothing(oStatus())))
        Assert.Equal("Working...", UiHelper.GetMember(Of Label)(oStatus(), "lblStatus").Text)
        ' Releases the job so that it sets bDone and closes the handler.
        oSeen.Set()
        Assert.True(UiHelper.Pump(Function() bDone AndAlso IsNothing(oStatus())))
    End Sub

    ''' <summary>
    ''' Builds a pick with fixed profile values. Only the symbol, name and trade type vary, so the
    ''' card tests can predict each label.
    ''' </summary>
    Private Function GetPick(ByVal sSymbol As String, ByVal oTrade As StockData.TradeType) As StockData.DataGroup
        Dim oGroup As New StockData.DataGroup
        oGroup.ProfileData.Symbol = sSymbol
        oGroup.ProfileData.Name = sSymbol & " Inc."
        oGroup.ProfileData.TypeName = "Stock"
        oGroup.ProfileData.Price = 40
        ' A ProjReturn of 0.125 is shown on the card as "12.50%".
        oGroup.ProfileData.ProjReturn = 0.125
        oGroup.ProfileData.ProjProfit = 250
        oGroup.ProfileData.OverallRating = 72
        ' RiskRating 20 is shown for a long trade and ShortRiskRating 80 for a short one, so the
        ' two cards show "Very Low" and "High".
        oGroup.ProfileData.RiskRating = 20
        oGroup.ProfileData.ShortRiskRating = 80
        ' Both the enum and its text form are set. The short card's red "Short" label comes from
        ' this trade type.
        oGroup.ProfileData.PickTradeType = oTrade
        oGroup.ProfileData.TradeType = oTrade.ToString
        Return oGroup
    End Function

    <Fact>
    Public Sub InvestmentDialog_ShowsACardForEachPick_AndAnalyzesTheOneClicked()
        Using oDlg As New InvestmentDialog
            oDlg.Data = New List(Of StockData.DataGroup) From {GetPick("ACME", StockData.TradeType.Long), GetPick("BRVO", StockData.TradeType.Short)}
            Dim lAnalyzed As New List(Of String)
            ' The Analyze event carries the pick, and the handler records its symbol.
            AddHandler oDlg.Analyze, Sub(o) lAnalyzed.Add(o.ProfileData.Symbol)
            oDlg.Show()
            ' Shown again, the cards are not doubled.
            oDlg.Initialize()
            oDlg.Initialize()
            Dim oCards As Control.ControlCollection = UiHelper.GetMember(Of FlowLayoutPanel)(oDlg, "Layout").Controls
            Assert.Equal(2, oCards.Count)
            Assert.StartsWith("Stock Picks For ", UiHelper.GetMember(Of Label)(oDlg, "lblHeader").Text)

            ' Cards follow the order of Data, so card 1 is BRVO, the short pick.
            Dim oCard As InvestmentDetail = CType(oCards(1), InvestmentDetail)
            Assert.Equal("BRVO", UiHelper.GetMember(Of LinkLabel)(oCard, "lnkSymbol").Text)
            ' An OverallRating of 72 is shown as the grade "B".
            Assert.Equal("B", UiHelper.GetMember(Of Label)(oCard, "lblRating").Text)
            Assert.Equal("12.50%", UiHelper.GetMember(Of Label)(oCard, "lblProjGrowth").Text)
            ' A short sale shows its short-selling risk.
            Assert.Equal("High", UiHelper.GetMember(Of Label)(oCard, "lblRisk").Text)
            ' ACME is a long pick, so its card shows the ordinary risk of 20.
            Assert.Equal("Very Low", UiHelper.GetMember(Of Label)(oCards(0), "lblRisk").Text)

            ' Clicking Analyze on one card raises the event once, for that card's pick only.
            UiHelper.GetMember(Of Button)(oCard, "btnAnalyze").PerformClick()
            Assert.Equal({"BRVO"}, lAnalyzed.ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub InvestmentDetailEx_ShowsTheTrade_AndItsSymbolLinkAnalyzes()
        Using oForm As New Form
            Dim oCard As New InvestmentDetailEx
            oForm.Controls.Add(oCard)
            Dim lAnalyzed As New List(Of String)
            AddHandler oCard.Analyze, Sub(o) lAnalyzed.Add(o.ProfileData.Symbol)
            oForm.Show()
            ' Data is set after the form is shown, and the labels checked below are filled from
            ' it.
            oCard.Data = GetPick("ACME", StockData.TradeType.Short)
            Assert.Equal("Short", UiHelper.GetMember(Of Label)(oCard, "lblTradeType").Text)
            Assert.Equal(Color.Red, UiHelper.GetMember(Of Label)(oCard, "lblTradeType").ForeColor)
            ' The short-selling risk of 80, high: red.
            Assert.Equal("High", UiHelper.GetMember(Of Label)(oCard, "lblRisk").Text)
            Assert.Equal(Color.Red, UiHelper.GetMember(Of Label)(oCard, "lblRisk").ForeColor)
            ' ProjProfit of 250 is formatted as currency.
            Assert.Equal("$250.00", UiHelper.GetMember(Of Label)(oCard, "lblProjProfit").Text)

            Dim oLink As LinkLabel = UiHelper.GetMember(Of LinkLabel)(oCard, "lnkSymbol")
            ' Raises LinkLabel's protected OnLinkClicked by reflection with the first link, as a
            ' click on the symbol would.
            GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oLink, {New LinkLabelLinkClickedEventArgs(oLink.Links(0))})
            Assert.Equal({"ACME"}, lAnalyzed.ToArray)
        End Using
    End Sub

End Class
