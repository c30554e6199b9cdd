Imports System.IO
Imports System.Reflection
Imports MilaTro
Imports ZalvaRo.Reports

''' <summary>
''' 003: the jobs of the main window, through Main as the program joins it, against the stand-in
''' data server. Each test begins behind the licence check: its own call marks the program
''' authorized and gives it the top access level, through AppHandler.IsAuthorized and Main's
''' OnAuthorized path.
''' </summary>
Public Class MainTests
    Implements IClassFixture(Of StubServer)

    ''' <summary>
    ''' xUnit creates one StubServer for the whole class and hands it to each test instance. The
    ''' constructor only needs to take it.
    ''' </summary>
    Public Sub New(ByVal oStub As StubServer)
    End Sub

    ''' <summary>
    ''' Puts the data files where Main loads them (as the start does), creates Main, and shows it;
    ''' with bAuthorize it begins authorized at the top access level.
    ''' </summary>
    Public Shared Function StartMain(ByVal oUi As UiHelper, Optional ByVal bAuthorize As Boolean = True, Optional ByVal sSymbol As String = Nothing, Optional ByVal bKeepSettings As Boolean = False) As Main
        ' AppConfig supplies the Company and Title that the settings and data folders are built
        ' from.
        Dim oConfig As New AppConfig
        ' A first start: no settings or layouts saved yet.
        Dim sSettings As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), oConfig.Company, oConfig.Title, "Settings")
        ' Unless bKeepSettings is set, saved settings and layouts from an earlier start are
        ' removed, so each test begins from defaults.
        If Not bKeepSettings AndAlso Directory.Exists(sSettings) Then Directory.Delete(sSettings, True)
        Dim sData As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), oConfig.Company, oConfig.Title, "Data")
        Directory.CreateDirectory(sData)
        ' Every .tdf file under the server root's data folder is copied into the data folder,
        ' overwriting copies left by earlier runs.
        For Each sFile As String In Directory.GetFiles(Path.Combine(StubServer.RootPath, "003_MilaTro", "src", "Data"), "*.tdf")
            File.Copy(sFile, Path.Combine(sData, Path.GetFileName(sFile)), True)
        Next

        Dim oMain As New Main
        Dim oApp As AppHandler = GetApp(oMain)
        ' The test runner's own arguments are not MilaTro's.
        oApp.Parameters.Clear()
        If Not IsNothing(sSymbol) Then oApp.Parameters.Add(sSymbol)
        If bAuthorize Then
            ' The program is marked authorized first. The private OnAuthorized is then invoked by
            ' reflection with a config at the Ultimate access level.
            oApp.IsAuthorized = True
            GetType(Main).GetMethod("OnAuthorized", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oMain, {New AppConfig With {.AccessLevel = Main.AccessLevel.Ultimate}})
        End If
        oMain.Show()
        ' Pumps messages until the AppHandler reports it is running, with 60 as the wait limit.
        ' The text is the failure message.
        Assert.True(UiHelper.Pump(Function() oApp.IsRunning, 60), "Function() oApp.IsRunning, 60")
        Return oMain
    End Function

    Public Shared Function GetApp(ByVal oMain As Main) As AppHandler
        ' Main's AppHandler sits in the private field oApp.
        Return UiHelper.GetMember(Of AppHandler)(oMain, "oApp")
    End Function

    Private Function GetControl(Of T)(ByVal oMain As Main, ByVal sName As String) As T
        Return UiHelper.GetMember(Of T)(oMain, sName)
    End Function

    <Fact>
    Public Sub Analyze_KnownSymbolFillsThePanes_UnknownSaysInvalid()
        Using oUi As New UiHelper
            Dim oMain As Main = StartMain(oUi)
            ' The market-risk panel fills at start.
            Assert.True(UiHelper.Pump(Function() GetControl(Of MartketAnalysis)(oMain, "MarketAnalysisView").Overall = 62), "Function() GetControl(Of MartketAnalysis)(oMain, 'MarketAnalysisView').Overall = 62")

            ' Typing in the box of the empty window: its list shows over the chart, and the box keeps
            ' the keys.
            Dim txtSymbol As AutoCompleteTextBoxTS = GetControl(Of AutoCompleteTextBoxTS)(oMain, "txtSymbol")
            txtSymbol.Focus()
            txtSymbol.Text = "AC"
            ' The text box's private Search is invoked with False, as typing would start it, and
            ' the drop-down list should then be open.
            GetType(AutoCompleteTextBoxTS).GetMethod("Search", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(txtSymbol, {False})
            Assert.True(txtSymbol.IsDroppedDown)
            ' This condition never holds, so the call just pumps messages for the whole wait of 1.
            ' Afterwards the box must still have focus.
            UiHelper.Pump(Function() False, 1)
            Assert.True(txtSymbol.Focused)

            txtSymbol.Text = "ACME"
            oMain.Analyze()
            Assert.True(UiHelper.Pump(Function() oMain.Text.EndsWith("(ACME)")), "Function() oMain.Text.EndsWith('(ACME)')")
            ' The title joins the program name with the investment's name and symbol.
            Assert.Equal("MilaTro - Acme Industries (ACME)", oMain.Text)
            Assert.Equal(72.0, GetControl(Of Rating)(oMain, "RatingView").Overall)
            ' A successful analysis fills seven tabs in the report view.
            Assert.Equal(7, UiHelper.GetMember(Of TabControl)(GetControl(Of ReportView)(oMain, "ReportView"), "TabCtrl").TabCount)
            Dim oPanes As List(Of Chart.ChartView) = ControlsTests.GetCharts(GetControl(Of Chart)(oMain, "ctlChart"))
            Assert.Equal(3, oPanes.Count)

            GetControl(Of AutoCompleteTextBoxTS)(oMain, "txtSymbol").Text = "NOPE"
            oMain.Analyze()
            Assert.True(UiHelper.Pump(Function() oUi.Messages.Contains("Invalid Symbol!")), "Function() oUi.Messages.Contains('Invalid Symbol!')")
            StopMain(oMain)
        End Using
    End Sub

    ''' <summary>
    ''' Closes Main as the program does when it has already shut down, so that the test runner
    ''' goes on (AppHandler.Close would end the process).
    ''' </summary>
    Public Shared Sub StopMain(ByVal oMain As Main)
        ' IsClosed is set before Close, so the window closes without going through
        ' AppHandler.Close.
        GetApp(oMain).IsClosed = True
        oMain.Close()
        oMain.Dispose()
    End Sub

    Private Sub Handle(ByVal oMain As Main, ByVal sHandler As String, ByVal oSender As Object, ByVal oArgs As EventArgs)
        ' Invokes a private event handler of Main by reflection with the given sender and
        ' arguments.
        GetType(Main).GetMethod(sHandler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oMain, {oSender, oArgs})
    End Sub

    <Fact>
    Public Sub Analyze_FromEnterAnAutoCompletePickAndTheCommandLine()
        Using oUi As New UiHelper
            ' A symbol on the command line is analyzed at start.
            Dim oMain As Main = StartMain(oUi, sSymbol:="BRVO")
            Assert.True(UiHelper.Pump(Function() oMain.Text.EndsWith("(BRVO)")), "Function() oMain.Text.EndsWith('(BRVO)')")

            ' Typed, then Enter; empty, the box keeps its width.
            Dim txtSymbol As AutoCompleteTextBoxTS = GetControl(Of AutoCompleteTextBoxTS)(oMain, "txtSymbol")
            txtSymbol.Text = ""
            txtSymbol.Owner.PerformLayout()
            ' After layout with empty text, the box keeps its width of 100.
            Assert.Equal(100, txtSymbol.Width)
            txtSymbol.Text = "CLRA"
            ' Enter is sent straight to Main's private KeyDown handler with the typed symbol.
            Handle(oMain, "txtSymbol_KeyDown", txtSymbol, New KeyEventArgs(Keys.Enter))
            Assert.True(UiHelper.Pump(Function() oMain.Text.EndsWith("(CLRA)")), "Function() oMain.Text.EndsWith('(CLRA)')")

            ' Typed in part (the search that typing starts), then picked from the auto-complete list.
            txtSymbol.Text = "AC"
            GetType(AutoCompleteTextBoxTS).GetMethod("Search", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(txtSymbol, {False})
            ' m_oList is the box's private auto-complete list. For "AC" it holds only ACME.
            Dim oList As ReportList = UiHelper.GetMember(Of ReportList)(txtSymbol, "m_oList")
            Assert.Equal({"ACME"}, oList.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)).ToArray)
            oList.SetSelection(0)
            ' Enter in the list, after row 0 is selected, takes that symbol and analyzes it.
            GetType(AutoCompleteTextBoxTS).GetMethod("List_KeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(txtSymbol, {oList, New KeyEventArgs(Keys.Enter)})
            Assert.True(UiHelper.Pump(Function() oMain.Text.EndsWith("(ACME)")), "Function() oMain.Text.EndsWith('(ACME)')")
            StopMain(oMain)
        End Using
    End Sub

    <Fact>
    Public Sub Lookup_ReturnsASymbolAndAnalyzesIt()
        Using oUi As New UiHelper
            Dim oMain As Main = StartMain(oUi)
            ' Set inside the dialog callback and checked after the dialog has closed.
            Dim nWidth As Integer = 0
            oUi.OnDialog = Sub(f)
                               Dim oList As ReportList = UiHelper.GetMember(Of ReportList)(f, "List")
                               UiHelper.Pump(Function() f.Opacity = 1)
                               nWidth = UiHelper.GetMember(Of ToolStripTextBox)(f, "txtSearch").Width
                               UiHelper.GetMember(Of ToolStripTextBox)(f, "txtSearch").Text = "Bravo"
                               UiHelper.GetMember(Of ToolStripButton)(f, "btnSearch").PerformClick()
                               UiHelper.Pump(Function() oList.Rows.Count = 1)
                               ' Making a cell of row 0 current selects that row, and OK returns
                               ' its symbol.
                               oList.CurrentCell = oList.Rows(0).Cells(0)
                               UiHelper.GetMember(Of ToolStripButton)(f, "btnOK").PerformClick()
                           End Sub
            ' The Lookup menu item opens the dialog, and oUi.OnDialog answers it.
            GetControl(Of ToolStripMenuItem)(oMain, "mLookup").PerformClick()
            Assert.True(UiHelper.Pump(Function() oMain.Text.EndsWith("(BRVO)")), "Function() oMain.Text.EndsWith('(BRVO)')")
            ' The keyword box, empty, kept its width.
            Assert.Equal(100, nWidth)
            StopMain(oMain)
        End Using
    End Sub

    <Fact>
    Public Sub Screener_SendsItsCriteria_AndAResultIsAnalyzed()
        Using oUi As New UiHelper
            Dim oMain As Main = StartMain(oUi)
            ' Through the wizard's pages to OK, with the default criteria (US stocks) and 5,000 to invest.
            oUi.OnDialog = Sub(f)
                               f.Controls.Find("txtInvestmentValue", True)(0).Text = "5000"
                               Dim oWizard As Wizard = UiHelper.GetMember(Of Wizard)(f, "Wizard")
                               ' Next is called once for each page, enough to reach the last page
                               ' before Finish is clicked.
                               For i As Integer = 1 To oWizard.Pages.Count
                                   oWizard.Next()
                               Next
                               UiHelper.GetMember(Of Button)(oWizard, "btnFinish").PerformClick()
                           End Sub
            ' The toolbar's search button opens the screener wizard answered above.
            GetControl(Of ToolStripButton)(oMain, "btnSearch").PerformClick()
            Dim oResults As FlowLayoutPanel = UiHelper.GetMember(Of FlowLayoutPanel)(GetControl(Of InvestmentView)(oMain, "InvestmentView"), "Layout")
            Assert.True(UiHelper.Pump(Function() oResults.Controls.Count > 0), "Function() oResults.Controls.Count > 0")
            Dim lSymbols As List(Of String) = oResults.Controls.Cast(Of InvestmentDetail).Select(Function(d) d.Data.ProfileData.Symbol).ToList
            Assert.Equal({"ACME", "BRVO", "CLRA", "DYNX"}, lSymbols.OrderBy(Function(x) x).ToArray)
            ' Results are shown on the main tab at index 1.
            Assert.Equal(1, GetControl(Of TabControl)(oMain, "MainTab").SelectedIndex)
            ' The whole shares that 5,000 buys at the last price.
            Dim oClara As StockData.Profile = oResults.Controls.Cast(Of InvestmentDetail).First(Function(d) d.Data.ProfileData.Symbol = "CLRA").Data.ProfileData
            ' Shares is the whole number that 5,000 buys at the profile's price, rounded down.
            Assert.Equal(CLng(Math.Floor(5000 / oClara.Price)), oClara.Shares)

            ' Analyze on a result.
            Dim oResult As InvestmentDetail = oResults.Controls.Cast(Of InvestmentDetail).First(Function(d) d.Data.ProfileData.Symbol = "DYNX")
            UiHelper.GetMember(Of Button)(oResult, "btnAnalyze").PerformClick()
            Assert.True(UiHelper.Pump(Function() oMain.Text.EndsWith("(DYNX)")), "Function() oMain.Text.EndsWith('(DYNX)')")
            StopMain(oMain)
        End Using
    End Sub

    <Fact>
    Public Sub MarketTab_AnalyzesTheChosenIndex()
        Using oUi As New UiHelper
            Dim oMain As Main = StartMain(oUi)
            Dim cbbIndexes As ToolStripComboBox = GetControl(Of ToolStripComboBox)(oMain, "cbbIndexes")
            ' The index is picked by its exact display text, then loaded with btnLoadMarket.
            cbbIndexes.SelectedIndex = cbbIndexes.FindStringExact("Industrial Average")
            GetControl(Of ToolStripButton)(oMain, "btnLoadMarket").PerformClick()
            Dim ctlMarketChart As Chart = GetControl(Of Chart)(oMain, "ctlMarketChart")
            Assert.True(UiHelper.Pump(Function() ctlMarketChart.Title = "Industrial Average (^IND)"), "Function() ctlMarketChart.Title = 'Industrial Average (^IND)'")
            Assert.Equal("^IND", GetControl(Of Index)(oMain, "MarketData").Data.Symbol)
            ' Loading an index switches the main tab to index 2.
            Assert.Equal(2, GetControl(Of TabControl)(oMain, "MainTab").SelectedIndex)
            StopMain(oMain)
        End Using
    End Sub

    <Fact>
    Public Sub ReportsTab_ListsLoadsCachesRefreshesAndAnalyzesARow()
        Using oUi As New UiHelper
            Dim oMain As Main = StartMain(oUi)
            Dim oGroups As ToolStripComboBox = GetControl(Of ToolStripComboBox)(oMain, "cbbReportGroups")
            Dim oList As ListView = GetControl(Of ListView)(oMain, "ReportListView")
            Dim oGrid As ReportList = GetControl(Of ReportList)(oMain, "ReportDataView")
            Dim oTitle As Label = GetControl(Of Label)(oMain, "ReportTitle")

            ' The reports tab; its stock group lists its twelve reports.
            GetControl(Of TabControl)(oMain, "MainTab").SelectedIndex = 3
            Assert.Equal(0, oGroups.SelectedIndex)
            Assert.Equal(12, oList.Items.Count)
            oGroups.SelectedIndex = 1
            Assert.Equal({"Top ETFs"}, oList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray)

            ' Selecting a report loads it into the grid.
            oList.Items(0).Selected = True
            ' Loading is asynchronous, so the test waits until the title, the enabled grid and the
            ' row count all match.
            Assert.True(UiHelper.Pump(Function() oTitle.Text = "Top ETFs" AndAlso oGrid.Enabled AndAlso oGrid.Rows.Count = 2), "Function() oTitle.Text = 'Top ETFs' AndAlso oGrid.Enabled AndAlso oGrid.Rows.Count = 2")
            oGroups.SelectedIndex = 0
            oList.Items(1).Selected = True
            Assert.True(UiHelper.Pump(Function() oTitle.Text = "Value Stocks" AndAlso oGrid.Enabled AndAlso oGrid.Rows.Count = 5), "Function() oTitle.Text = 'Value Stocks' AndAlso oGrid.Enabled AndAlso oGrid.Rows.Count = 5")

            ' Back to the ETFs: the kept rows show at once, with no request.
            oGroups.SelectedIndex = 1
            oList.Items(0).Selected = True
            ' No pumping happens here. The kept rows must already be in place right after the
            ' selection.
            Assert.Equal("Top ETFs", oTitle.Text)
            Assert.Equal(2, oGrid.Rows.Count)
            Assert.True(oGrid.Enabled)

            ' Refresh asks again.
            GetControl(Of ToolStripButton)(oMain, "btnLoadReport").PerformClick()
            ' Refresh disables the grid right away while the request runs, and it is enabled again
            ' once the rows return.
            Assert.False(oGrid.Enabled)
            Assert.True(UiHelper.Pump(Function() oGrid.Enabled AndAlso oGrid.Rows.Count = 2), "Function() oGrid.Enabled AndAlso oGrid.Rows.Count = 2")

            ' A double-click on a row analyzes its symbol.
            oGrid.SetSelection(1)
            ' The symbol of row 1 is read from the grid first, so the title can be matched against
            ' it.
            Dim sSymbol As String = CStr(oGrid.GetSelectedValueByName("Symbol"))
            Handle(oMain, "ReportDataView_DoubleClick", oGrid, EventArgs.Empty)
            Assert.True(UiHelper.Pump(Function() oMain.Text.EndsWith("(" & sSymbol & ")")), "Function() oMain.Text.EndsWith('(' & sSymbol & ')')")
            StopMain(oMain)
        End Using
    End Sub

    <Fact>
    Public Sub Options_ChangesTakeEffect()
        Using oUi As New UiHelper
            Dim oMain As Main = StartMain(oUi)
            Dim txtSymbol As AutoCompleteTextBoxTS = GetControl(Of AutoCompleteTextBoxTS)(oMain, "txtSymbol")
            ' Auto-complete starts on, from the setting's default.
            Assert.True(txtSymbol.AutoComplete)
            ' A setting changed in the options, then what Main runs when their dialog is confirmed.
            GetApp(oMain).Options.SetSettingValue("Analyze_AutoComplete", False)
            ' LoadSettings applies the current option values to the controls, here the box's
            ' AutoComplete.
            oMain.LoadSettings()
            Assert.False(txtSymbol.AutoComplete)
            GetApp(oMain).Options.SetSettingValue("Analyze_AutoComplete", True)
            oMain.LoadSettings()
            Assert.True(txtSymbol.AutoComplete)
            StopMain(oMain)
        End Using
    End Sub

    <Fact>
    Public Sub ChartLayout_SavedOnClose_LoadsOnTheNextStart()
        Using oUi As New UiHelper
            Dim oMain As Main = StartMain(oUi)
            Dim ctlChart As Chart = GetControl(Of Chart)(oMain, "ctlChart")
            ' The chart's indicators dialog, confirmed, writes its indicators.
            oUi.OnDialog = Sub(f) CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
            ctlChart.ShowIndicators()
            ' Period index 3 is saved with the layout and must come back on the next start.
            UiHelper.GetMember(Of ToolStripComboBox)(ctlChart, "cbbPeriod").SelectedIndex = 3
            ' What closing the main window saves.
            Assert.True(ctlChart.SaveLayout())
            StopMain(oMain)

            ' bKeepSettings keeps the folder the first window saved into, so the second start
            ' loads its layout.
            Dim oNext As Main = StartMain(oUi, bKeepSettings:=True)
            Dim ctlNext As Chart = GetControl(Of Chart)(oNext, "ctlChart")
            Assert.Equal(3, UiHelper.GetMember(Of ToolStripComboBox)(ctlNext, "cbbPeriod").SelectedIndex)
            Dim oPanes As List(Of Chart.ChartView) = ControlsTests.GetCharts(ctlNext)
            ' The middle pane still holds Analysis and Projection in that order after reload.
            Assert.Equal({Chart.Indicator.IndicatorType.Analysis, Chart.Indicator.IndicatorType.Projection}, oPanes(1).AllSeries.Select(Function(x) x.IndicatorType).ToArray)
            StopMain(oNext)
        End Using
    End Sub

End Class

''' <summary>
''' 003 with a stored key and no service to reach: offline, the jobs ask to connect.
''' </summary>
Public Class OfflineMainTests

    <Fact>
    Public Sub Offline_AnalyzeSaysItIsNotAvailable()
        ' GetRegistry opens the program's Settings key. The AccessKey value stored in it makes the
        ' start find a key.
        Dim oRegistry As RegistryHandler = CommonTests.GetRegistry("Settings")
        oRegistry.SetValue("AccessKey", "ABCDEFGHIJKLMNOPQRSTUVWXY", RegistryHandler.ValueType.String)
        Try
            ' Answer No declines the offer to connect, so the program stays offline.
            Using oUi As New UiHelper With {.Answer = DialogResult.No}
                ' Started without the authorize step, so the stored key decides how the program
                ' starts.
                Dim oMain As Main = MainTests.StartMain(oUi, False)
                Assert.True(MainTests.GetApp(oMain).IsOffline)
                UiHelper.GetMember(Of AutoCompleteTextBoxTS)(oMain, "txtSymbol").Text = "ACME"
                oMain.Analyze()
                Assert.Contains("This feature is Not available in Offline mode! Would you like to try to connect?", oUi.Messages)
                ' The title stays plain because no analysis ran.
                Assert.Equal("MilaTro", oMain.Text)
                MainTests.StopMain(oMain)
            End Using
        Finally
            ' The stored key is cleared in Finally, so the tests that follow do not start with it.
            oRegistry.ClearValue("AccessKey")
        End Try
    End Sub

End Class
