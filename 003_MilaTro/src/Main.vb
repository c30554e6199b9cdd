' Runs the main window of an investment analysis client: user input becomes one request object on
' the shared oApp.Server, the fetch runs on a worker thread through a ThreadHandler, and the
' server's Complete event brings the response back to the form. Every request method follows the
' same order: it builds a new DataRequest, calls InitializeServer to detach every completion
' handler and re-attach DataError, attaches its own completion handler, then starts Server.GetData
' on a new ThreadHandler. Completion handlers marshal themselves to the UI thread with Invoke,
' close the ThreadHandler and read Server.DataResponse. The access level, set when authorization
' is reported, decides which tabs, menus, charts and reports exist. Main_Load loads settings and
' local data files before it builds menus, controls and the symbol autocomplete source, and later
' steps depend on that order.
Imports System.Threading
Imports System.Windows.Forms
Imports ZalvaRo.Common
Imports ZalvaRo.Common.Win32
Imports ZalvaRo.Connect
Imports ZalvaRo.Controls
Imports ZalvaRo.Data
Imports ZalvaRo.Objects
Imports ZalvaRo.System32

''' <summary>
''' The form keeps one ThreadHandler and one server request/response pair at a time, so starting a
''' request replaces oApp.Server.DataRequest and oThreadHandler before the previous response has
''' been read.
''' </summary>
Public Class Main

#Region "Classes"

    ''' <summary>
    ''' One entry in the report catalogue. Group is 1-based and matches
    ''' cbbReportGroups.SelectedIndex + 1. Index is the entry's position inside its group and must
    ''' equal its row in ReportListView, because GetReport matches on that row. Data caches the rows
    ''' from the last successful fetch so the report can be shown again without a server call.
    ''' </summary>
    Protected Class Report
        ''' <summary>
        ''' The -1 defaults never match a lookup, since groups start at 1 and list view indexes
        ''' start at 0.
        ''' </summary>
        Public Group As Int32 = -1
        Public Name As String = String.Empty
        Public Title As String = String.Empty
        Public Index As Int32 = -1
        Public ImageIndex As Int32 = -1
        Public Parameters As Specialized.NameValueCollection = Nothing
        ''' <summary>
        ''' Each row maps column names to values as returned in DataResponse.ReportData. Nothing or
        ''' an empty list means the report has not been fetched yet.
        ''' </summary>
        Public Data As Generic.List(Of Generic.Dictionary(Of String, Object)) = Nothing

        Public Sub New(Optional ByVal sName As String = "", Optional ByVal sTitle As String = "", Optional ByVal nGroup As Int32 = -1, Optional ByVal nIndex As Int32 = -1, Optional ByVal nImageIndex As Int32 = -1, Optional ByVal oParams As Specialized.NameValueCollection = Nothing)
            Me.Name = sName
            Me.Title = sTitle
            Me.Group = nGroup
            Me.Index = nIndex
            Me.ImageIndex = nImageIndex
            Me.Parameters = oParams
        End Sub
    End Class

#End Region

#Region "Enumerations"

    ''' <summary>
    ''' The declaration order matters because the code compares levels with &gt;=. Elite and above
    ''' get the report tab, and only Ultimate adds the earnings report. OnAuthorized casts the
    ''' integer from AppConfig, so 0 is None and 4 is Ultimate.
    ''' </summary>
    Public Enum AccessLevel
        None
        Standard
        Professional
        Elite
        Ultimate
    End Enum

#End Region

#Region "Variables"

    Private oApp As AppHandler
    Private oThreadHandler As ThreadHandler
    ''' <summary>
    ''' Stays Nothing unless InitializeControls runs at Elite or above. LoadReportList and GetReport
    ''' then do nothing or return Nothing.
    ''' </summary>
    Private oReports As Generic.List(Of Report) = Nothing

    ''' <summary>
    ''' Starts at None, so until OnAuthorized changes it the form shows the basic layout.
    ''' </summary>
    Private m_oAccessLevel As AccessLevel = AccessLevel.None

    ''' <summary>
    ''' The Database objects are created here. InitializeSettings gives each one its file path
    ''' before Load is called.
    ''' </summary>
    Private dbInvestments As New Database
    Private dbInvestmentTypes As New Database
    Private dbInvestmentCategories As New Database
    Private dbMarkets As New Database
    Private dbIndexes As New Database

    ''' <summary>
    ''' Market name that the autocomplete source was last built for. IntializeAutoComplete compares
    ''' it with the Lookup_Market setting and reruns its query only when the two differ.
    ''' </summary>
    Private _sMarket As String = String.Empty

#Region "Dialogs"

    ''' <summary>
    ''' Both dialogs are created in InitializeSettings. Lookup checks for Nothing because it may be
    ''' called before that.
    ''' </summary>
    Private oLookupDlg As LookupDialog
    Private oSearchDlg As SearchDialog

#End Region

#End Region

#Region "Properties"

    ''' <summary>
    ''' True for every level above Standard, which is the same as AccessLevel &gt;= Professional.
    ''' </summary>
    Public ReadOnly Property IsAdvanced() As Boolean
        Get
            Return (Me.m_oAccessLevel = AccessLevel.Professional) OrElse (Me.m_oAccessLevel = AccessLevel.Elite) OrElse (Me.m_oAccessLevel = AccessLevel.Ultimate)
        End Get
    End Property

#End Region

#Region "Methods"

#Region "Public"

    ''' <summary>
    ''' Only the AppHandler is created here. Data, menus and controls are set up later in Main_Load.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.oApp = New AppHandler(Me, "MilaTro")
    End Sub

    ''' <summary>
    ''' Sends a Profile request for the trimmed symbol, and AnalyzeCompleted shows the result. When
    ''' the app is offline or not authorized, it offers to connect only if bShowStatus is True, and
    ''' it retries after a successful Authorize. With False it returns silently, which is how
    ''' Main_Load analyzes a command-line symbol.
    ''' </summary>
    Public Sub Analyze(Optional ByVal bShowStatus As Boolean = True)
        If (Not String.IsNullOrEmpty(Me.txtSymbol.Text)) Then
            If (Not Me.oApp.IsOffline) AndAlso (Me.oApp.IsAuthorized) Then
                ' A new request object each time, so criteria left over from a search or report
                ' never reach this request.
                Me.oApp.Server.DataRequest = New Server.ServerDataRequest
                Me.oApp.Server.DataRequest.Type = Server.ServerDataType.Profile
                Me.oApp.Server.DataRequest.Symbol = Me.txtSymbol.Text.Trim

                ' InitializeServer must come before AddHandler. It removes all completion
                ' handlers, this one included, so swapping the two lines would leave nothing to
                ' receive Complete.
                Me.InitializeServer()

                AddHandler Me.oApp.Server.Complete, AddressOf AnalyzeCompleted
                ' IIf returns Object, hence the CType. bShowStatus True gives the Connection
                ' status display and False gives None.
                Me.oThreadHandler = New ThreadHandler(AddressOf Me.oApp.Server.GetData, CType(IIf(bShowStatus, ThreadHandler.StatusType.Connection, ThreadHandler.StatusType.None), ThreadHandler.StatusType))
                ' The status text uses the upper-cased input, so "msft" shows as "Analyzing
                ' (MSFT)...".
                Me.oThreadHandler.Start(String.Format("Analyzing ({0})...", Me.txtSymbol.Text.ToUpper))
            ElseIf (bShowStatus) Then
                If (Messenger.ShowMessage("This feature is Not available in Offline mode! Would you like to try to connect?", Messenger.MessageType.Question, Messenger.ButtonType.YesNo) = Windows.Forms.DialogResult.Yes) Then
                    ' After a successful Authorize the recursive call re-checks the connection. If
                    ' the user answers No or Authorize returns False, nothing further happens.
                    If (Me.oApp.Authorize(True)) Then
                        Me.Analyze(bShowStatus)
                    End If
                End If
            End If
        Else
            Messenger.ShowMessage("Please enter a valid stock symbol!", Messenger.MessageType.Exclamation)
            Me.txtSymbol.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Needs a selected ListItem whose Value is numeric, and that value becomes the request ID. The
    ''' "None" entry added in InitializeSettings has the value "0", so it passes this check and
    ''' sends ID 0.
    ''' </summary>
    Public Sub AnalyzeMarket(Optional ByVal bShowStatus As Boolean = True)
        If (Not IsNothing(Me.cbbIndexes.SelectedItem)) AndAlso (Not IsNothing(CType(Me.cbbIndexes.SelectedItem, ListItem).Value)) AndAlso (IsNumeric(CType(Me.cbbIndexes.SelectedItem, ListItem).Value)) Then
            If (Not Me.oApp.IsOffline) AndAlso (Me.oApp.IsAuthorized) Then
                Me.oApp.Server.DataRequest = New Server.ServerDataRequest
                Me.oApp.Server.DataRequest.Type = Server.ServerDataType.Index
                Me.oApp.Server.DataRequest.ID = CInt(CType(Me.cbbIndexes.SelectedItem, ListItem).Value)

                Me.InitializeServer()

                AddHandler Me.oApp.Server.Complete, AddressOf AnalyzeMarketCompleted
                Me.oThreadHandler = New ThreadHandler(AddressOf Me.oApp.Server.GetData, CType(IIf(bShowStatus, ThreadHandler.StatusType.Connection, ThreadHandler.StatusType.None), ThreadHandler.StatusType))
                Me.oThreadHandler.Start(String.Format("Analyzing ({0})...", CType(Me.cbbIndexes.SelectedItem, ListItem).Name))
            ElseIf (bShowStatus) Then
                If (Messenger.ShowMessage("This feature is Not available in Offline mode! Would you like to try to connect?", Messenger.MessageType.Question, Messenger.ButtonType.YesNo) = Windows.Forms.DialogResult.Yes) Then
                    If (Me.oApp.Authorize(True)) Then
                        Me.AnalyzeMarket(bShowStatus)
                    End If
                End If
            End If
        Else
            Messenger.ShowMessage("Please select a market index!", Messenger.MessageType.Exclamation)
            ' The SelectTab indexes here and in the Load methods (0, 1, 2, 3) depend on the page
            ' order InitializeLayout produces. If that order changes, these indexes must change
            ' with it.
            Me.MainTab.SelectTab(2)
            Me.cbbIndexes.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Sends a bare Market request. Its completion only refreshes the market analysis panel from
    ''' DataResponse.MarketRisk. bShowStatus defaults to False, so at startup an offline app skips
    ''' it with no prompt.
    ''' </summary>
    Public Sub LoadMarket(Optional ByVal bShowStatus As Boolean = False)
        If (Not Me.oApp.IsOffline) AndAlso (Me.oApp.IsAuthorized) Then
            Me.oApp.Server.DataRequest = New Server.ServerDataRequest
            Me.oApp.Server.DataRequest.Type = Server.ServerDataType.Market

            Me.InitializeServer()

            AddHandler Me.oApp.Server.Complete, AddressOf LoadMarketCompleted
            Me.oThreadHandler = New ThreadHandler(AddressOf Me.oApp.Server.GetData, CType(IIf(bShowStatus, ThreadHandler.StatusType.Connection, ThreadHandler.StatusType.None), ThreadHandler.StatusType))
            ' Started without status text, unlike the other requests.
            Me.oThreadHandler.Start()
        ElseIf (bShowStatus) Then
            If (Messenger.ShowMessage("This feature is Not available in Offline mode! Would you like to try to connect?", Messenger.MessageType.Question, Messenger.ButtonType.YesNo) = Windows.Forms.DialogResult.Yes) Then
                If (Me.oApp.Authorize(True)) Then
                    Me.LoadMarket(bShowStatus)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fetches the report selected in the report tab by its Name. When an index is selected, its ID
    ''' goes along as MarketID, and "None" gives 0. While the fetch runs, the report controls stay
    ''' disabled until LoadReportCompleted or DataError turns them back on.
    ''' </summary>
    Public Sub LoadReport(Optional ByVal bShowStatus As Boolean = True)
        Dim oReport As Report = Me.GetReport()

        If (Not IsNothing(oReport)) Then
            If (Not Me.oApp.IsOffline) AndAlso (Me.oApp.IsAuthorized) Then
                Me.oApp.Server.DataRequest = New Server.ServerDataRequest
                Me.oApp.Server.DataRequest.Type = Server.ServerDataType.Report
                Me.oApp.Server.DataRequest.Name = oReport.Name
                If (Not IsNothing(Me.cbbIndexes.SelectedItem)) Then
                    ' CInt accepts the "0" of the "None" entry as well as numeric IDs taken from
                    ' the Indexes data file.
                    Me.oApp.Server.DataRequest.MarketID = CInt(CType(Me.cbbIndexes.SelectedItem, ListItem).Value)
                End If

                Me.InitializeServer()

                AddHandler Me.oApp.Server.Complete, AddressOf LoadReportCompleted

                ' LoadReportCompleted looks up the current selection again to decide which Report
                ' receives the data. Keeping the selection fixed during the fetch keeps the data
                ' attached to the report that was requested.
                Me.cbbReportGroups.Enabled = False
                Me.ReportListView.Enabled = False
                Me.ReportDataView.Enabled = False

                Me.oThreadHandler = New ThreadHandler(AddressOf Me.oApp.Server.GetData, CType(IIf(bShowStatus, ThreadHandler.StatusType.Connection, ThreadHandler.StatusType.None), ThreadHandler.StatusType))
                Me.oThreadHandler.Start(String.Format("Loading Report ({0})...", oReport.Title))
            ElseIf (bShowStatus) Then
                If (Messenger.ShowMessage("This feature is Not available in Offline mode! Would you like to try to connect?", Messenger.MessageType.Question, Messenger.ButtonType.YesNo) = Windows.Forms.DialogResult.Yes) Then
                    If (Me.oApp.Authorize(True)) Then
                        Me.LoadReport(bShowStatus)
                    End If
                End If
            End If
        Else
            Messenger.ShowMessage("Please select a report!", Messenger.MessageType.Exclamation)
            ' Switches to the report tab so the user can pick a report.
            Me.MainTab.SelectTab(3)
        End If
    End Sub

    ''' <summary>
    ''' Copies every screening criterion into a Search request. With no arguments it screens stocks
    ''' with all filters set to None, price bounds 0, market ID 1 and investment value 10000. The
    ''' offline retry passes the same arguments back, so the retried search is the same search.
    ''' </summary>
    Public Sub Search(Optional ByVal oInvestmentType As Server.ServerDataInvestmentType = Server.ServerDataInvestmentType.Stock, Optional ByVal oStrength As Server.ServerDataStrengthType = Server.ServerDataStrengthType.None, Optional ByVal oGrowth As Server.ServerDataGrowthType = Server.ServerDataGrowthType.None, Optional ByVal oValue As Server.ServerDataValueType = Server.ServerDataValueType.None, Optional ByVal oRisk As Server.ServerDataRiskType = Server.ServerDataRiskType.None, Optional ByVal oIndustry As Server.ServerDataStrengthType = Server.ServerDataStrengthType.None, Optional ByVal oTrend As Server.ServerDataTrendType = Server.ServerDataTrendType.None, Optional ByVal oCapitalization As Server.ServerDataCapitalizationType = Server.ServerDataCapitalizationType.None, Optional ByVal nPriceMin As Double = 0, Optional ByVal nPriceMax As Double = 0, Optional ByVal nMarketID As Int32 = 1, Optional ByVal nInvestmentValue As Double = 10000, Optional ByVal bShowStatus As Boolean = True)
        If (Not Me.oApp.IsOffline) AndAlso (Me.oApp.IsAuthorized) Then
            Me.oApp.Server.DataRequest = New Server.ServerDataRequest
            Me.oApp.Server.DataRequest.Type = Server.ServerDataType.Search
            Me.oApp.Server.DataRequest.InvestmentType = oInvestmentType
            Me.oApp.Server.DataRequest.Strength = oStrength
            Me.oApp.Server.DataRequest.Growth = oGrowth
            Me.oApp.Server.DataRequest.Value = oValue
            Me.oApp.Server.DataRequest.RiskType = oRisk
            Me.oApp.Server.DataRequest.Industry = oIndustry
            Me.oApp.Server.DataRequest.Trend = oTrend
            Me.oApp.Server.DataRequest.Capitalization = oCapitalization
            Me.oApp.Server.DataRequest.PriceMin = nPriceMin
            Me.oApp.Server.DataRequest.PriceMax = nPriceMax
            Me.oApp.Server.DataRequest.MarketID = nMarketID
            Me.oApp.Server.DataRequest.InvestmentValue = nInvestmentValue
            ' Every search asks the server for at most ten results.
            Me.oApp.Server.DataRequest.MaxResults = 10

            Me.InitializeServer()

            AddHandler Me.oApp.Server.Complete, AddressOf SearchCompleted
            Me.oThreadHandler = New ThreadHandler(AddressOf Me.oApp.Server.GetData, CType(IIf(bShowStatus, ThreadHandler.StatusType.Connection, ThreadHandler.StatusType.None), ThreadHandler.StatusType))
            Me.oThreadHandler.Start("Screening Investments...")
        ElseIf (bShowStatus) Then
            If (Messenger.ShowMessage("This feature is Not available in Offline mode! Would you like to try to connect?", Messenger.MessageType.Question, Messenger.ButtonType.YesNo) = Windows.Forms.DialogResult.Yes) Then
                If (Me.oApp.Authorize(True)) Then
                    Me.Search(oInvestmentType, oStrength, oGrowth, oValue, oRisk, oIndustry, oTrend, oCapitalization, nPriceMin, nPriceMax, nMarketID, nInvestmentValue, bShowStatus)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Available only at Professional level or higher. The dialog's default investment type and
    ''' market come from the Lookup_InvestmentType and Lookup_Market settings. On OK its values go
    ''' to Search, which shows status and may prompt.
    ''' </summary>
    Public Sub Screen()
        If (Me.IsAdvanced) Then
            Me.oSearchDlg.AccessLevel = Me.m_oAccessLevel
            Me.oSearchDlg.DefaultInvestmentType = CStr(Me.oApp.Options.GetSettingValue("Lookup_InvestmentType"))
            Me.oSearchDlg.DefaultMarket = CStr(Me.oApp.Options.GetSettingValue("Lookup_Market"))

            If (Me.oSearchDlg.ShowDialog = Windows.Forms.DialogResult.OK) Then
                Me.Search(Me.oSearchDlg.InvestmentType, Me.oSearchDlg.Strength, Me.oSearchDlg.Growth, Me.oSearchDlg.Value, Me.oSearchDlg.Risk, Me.oSearchDlg.Industry, Me.oSearchDlg.Trend, Me.oSearchDlg.Capitalization, Me.oSearchDlg.PriceMin, Me.oSearchDlg.PriceMax, Me.oSearchDlg.Market, Me.oSearchDlg.InvestmentValue)
            End If
        Else
            Messenger.ShowMessage("This feature is Not available in this version", Messenger.MessageType.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Returns the symbol chosen in the lookup dialog. It returns an empty string when the dialog
    ''' is cancelled or not yet created, and both callers treat that as "do nothing".
    ''' </summary>
    Public Function Lookup() As String
        If (Not IsNothing(Me.oLookupDlg)) Then
            Me.oLookupDlg.DefaultInvestmentType = CStr(Me.oApp.Options.GetSettingValue("Lookup_InvestmentType"))
            Me.oLookupDlg.DefaultMarket = CStr(Me.oApp.Options.GetSettingValue("Lookup_Market"))

            If (Me.oLookupDlg.ShowDialog = Windows.Forms.DialogResult.OK) Then
                Return Me.oLookupDlg.Symbol
            Else
                Return String.Empty
            End If
        End If

        Return String.Empty
    End Function

#End Region

#Region "Private"

    ''' <summary>
    ''' Leaves Complete with none of the form's five completion handlers attached, so only the one
    ''' the caller adds next receives the response. DataError is removed before being added again so
    ''' that it stays subscribed once, however many requests have been made.
    ''' </summary>
    Private Sub InitializeServer()
        RemoveHandler Me.oApp.Server.Complete, AddressOf AnalyzeCompleted
        RemoveHandler Me.oApp.Server.Complete, AddressOf AnalyzeMarketCompleted
        RemoveHandler Me.oApp.Server.Complete, AddressOf LoadMarketCompleted
        RemoveHandler Me.oApp.Server.Complete, AddressOf LoadReportCompleted
        RemoveHandler Me.oApp.Server.Complete, AddressOf SearchCompleted
        RemoveHandler Me.oApp.Server.Error, AddressOf DataError
        AddHandler Me.oApp.Server.Error, AddressOf DataError
    End Sub

    ''' <summary>
    ''' Reads IsAdvanced at the moment it runs, so it follows whatever level OnAuthorized set during
    ''' oApp.Startup. Below Professional, the market and search menu entries are hidden instead of
    ''' being bound to the market chart. The help and tools menus are found by item name in MenuBar
    ''' and filled by oApp.
    ''' </summary>
    Private Sub InitializeMenus()
        Me.ctlChart.SetMenu(Me.mAnalyzer)

        If (Me.IsAdvanced) Then
            Me.ctlMarketChart.SetMenu(Me.mMarket)
        Else
            Me.mMarket.Visible = False
            Me.mSearch.Visible = False
            Me.mSearchSeparator.Visible = False
        End If

        Me.oApp.BuildHelpMenu(CType(Me.MenuBar.Items("mHelp"), ToolStripMenuItem))
        Me.oApp.BuildToolsMenu(CType(Me.MenuBar.Items("mTools"), ToolStripMenuItem), 4)
    End Sub

    Private Sub InitializeToolbars()
    End Sub

    ''' <summary>
    ''' Creates both dialogs and loads the types, categories, markets and indexes data files. A file
    ''' that fails to load leaves the matching dialog list unset. It then fills the index selector
    ''' and registers the option definitions that the rest of the form reads through
    ''' GetSettingValue.
    ''' </summary>
    Private Sub InitializeSettings()
        Me.oLookupDlg = New LookupDialog
        Me.oSearchDlg = New SearchDialog
        Me.dbInvestmentTypes.FilePath = Me.oApp.GetDataFilePath("Types")
        Me.dbInvestmentCategories.FilePath = Me.oApp.GetDataFilePath("Categories")
        Me.dbMarkets.FilePath = Me.oApp.GetDataFilePath("Markets")
        Me.dbInvestments.FilePath = Me.oApp.GetDataFilePath("Database")
        Me.dbIndexes.FilePath = Me.oApp.GetDataFilePath("Indexes")

        If (Me.dbInvestmentTypes.Load) Then
            Me.oLookupDlg.InvestmentTypes = Me.dbInvestmentTypes.DataSource
            Me.oSearchDlg.InvestmentTypes = Me.dbInvestmentTypes.DataSource
        End If

        If (Me.dbInvestmentCategories.Load) Then
            Me.oLookupDlg.InvestmentCategories = Me.dbInvestmentCategories.DataSource
        End If

        If (Me.dbMarkets.Load) Then
            Me.oLookupDlg.Markets = Me.dbMarkets.DataSource
            Me.oSearchDlg.Markets = Me.dbMarkets.DataSource
        End If

        If (Me.dbIndexes.Load) Then
            Me.cbbIndexes.Items.Clear()
            ' "None" always sits at position 0, so the default registry value 0 selects it. A
            ' saved position stays valid only while the Indexes file keeps the same row order.
            Me.cbbIndexes.Items.Add(New ListItem("None", "0"))

            If (Not IsNothing(Me.dbIndexes.DataSource)) Then
                For Each oRow As DataRow In Me.dbIndexes.DataSource.Rows
                    Me.cbbIndexes.Items.Add(New ListItem(CType(oRow("Name"), String), oRow("ID")))
                Next
            End If

            ' Setting SelectedIndex raises cbbIndexes_SelectedIndexChanged, which writes the same
            ' position straight back to the registry.
            Me.cbbIndexes.SelectedIndex = CInt(Me.oApp.Registry.GetValue("Market_Index", 0, RegistryHandler.ValueType.Default))
        End If

        ' The keys given here (Startup_ShowSplash, Startup_CheckForUpdates, Lookup_InvestmentType,
        ' Lookup_Market, Analyze_AutoComplete) are the strings read elsewhere with
        ' GetSettingValue. Renaming one here without changing its readers breaks those reads.
        Me.oApp.Options.AddGroup("General")
        Me.oApp.Options.AddSubGroup("Startup", True)
        Me.oApp.Options.AddSetting("Show Splash Screen", "Startup_ShowSplash", OptionList.SettingType.YesNo, True, True, True)
        Me.oApp.Options.AddSetting("Check For Updates", "Startup_CheckForUpdates", OptionList.SettingType.YesNo, True, True, True)

        Me.oApp.Options.AddSubGroup("Analyzation", True)
        If (Not IsNothing(Me.dbInvestmentTypes)) Then
            ' The choice list comes from the Name column of the loaded types data, with "Stock" as
            ' the default.
            Me.oApp.Options.AddSetting("Default Investment", "Lookup_InvestmentType", OptionList.SettingType.String, "Stock", False, True, OptionList.FromData(Me.dbInvestmentTypes.DataSource, "Name"))
        End If
        If (Not IsNothing(Me.dbMarkets)) Then
            ' The market choices come from the Name column of the markets data. The selected value
            ' also filters the autocomplete query in IntializeAutoComplete.
            Me.oApp.Options.AddSetting("Market", "Lookup_Market", OptionList.SettingType.String, "United States", False, True, OptionList.FromData(Me.dbMarkets.DataSource, "Name"))
        End If
        Me.oApp.Options.AddSetting("Auto Complete", "Analyze_AutoComplete", OptionList.SettingType.Boolean, True, True, True)
    End Sub

    ''' <summary>
    ''' Called at the end of Main_Load and again after the options dialog is accepted. It applies
    ''' the auto-complete flag and rebuilds the symbol source only when the market setting has
    ''' changed.
    ''' </summary>
    Public Sub LoadSettings()
        Me.txtSymbol.AutoComplete = CBool(Me.oApp.Options.GetSettingValue("Analyze_AutoComplete"))

        Me.IntializeAutoComplete()
    End Sub

    ''' <summary>
    ''' Runs after InitializeSettings, which sets the database file path and creates the lookup
    ''' dialog. If the investment database fails to load, neither the dialog nor the autocomplete
    ''' source gets data here.
    ''' </summary>
    Private Sub IntializeData()
        If (Not IsNothing(Me.dbInvestments)) AndAlso (Me.dbInvestments.Load) Then
            If (Not IsNothing(Me.oLookupDlg)) Then
                Me.oLookupDlg.Investments = Me.dbInvestments.DataSource

                Me.IntializeAutoComplete()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the symbol dropdown only when Lookup_Market differs, ignoring case, from the cached
    ''' _sMarket. The filter leaves out bonds and doubles any single quote in the market name, so a
    ''' market called O'Brien becomes Market='O''Brien'. The Symbol and Name columns become dropdown
    ''' columns 0 and 1.
    ''' </summary>
    Private Sub IntializeAutoComplete()
        If (Not IsNothing(Me.dbInvestments)) AndAlso (String.Compare(Me._sMarket, CStr(Me.oApp.Options.GetSettingValue("Lookup_Market")), True) <> 0) Then
            Me._sMarket = CStr(Me.oApp.Options.GetSettingValue("Lookup_Market"))

            Me.txtSymbol.DataSource = Me.dbInvestments.Table.QueryTable(String.Format("Type<>'{0}' AND Market='{1}'", "Bond", Replace(Me._sMarket, "'", "''")), New String() {"Symbol", "Name"})
        End If
    End Sub

    ''' <summary>
    ''' Builds the analyzer chart, and the market chart and report catalogue when the level allows
    ''' it. Each chart first tries the layout saved in its settings files and falls back to a
    ''' default layout of three views. The method ends by sizing the symbol dropdown.
    ''' </summary>
    Private Sub InitializeControls()
        Me.txtSymbol.CharacterCasing = CharacterCasing.Upper

        Me.InitializeLayout()

        Me.ctlChart.Initialize(Me.oApp.GetSettingsFilePath("ChartLayout"), Me.oApp.GetSettingsFilePath("ChartSettings"), Me.oApp.GetSettingsFilePath("ChartIndicators"))

        ' If no saved layout loads, it builds three views with constructor arguments 20, 60 and
        ' 20: price alone, then analysis with projection, then volume with MACD. Only the bottom
        ' view shows x-axis labels.
        If (Not Me.ctlChart.LoadFromFile) Then
            Dim oChartView As Chart.ChartView = Nothing
            Dim oSeries As Chart.ChartSeries = Nothing

            oChartView = New Chart.ChartView("", 20)
            oChartView.ShowXAxisLabels = False

            oSeries = New Chart.ChartSeries
            oSeries.IndicatorType = Chart.Indicator.IndicatorType.Price
            oChartView.AddSeries(oSeries)

            Me.ctlChart.AddChart(oChartView)

            oChartView = New Chart.ChartView("", 60)
            oChartView.ShowXAxisLabels = False

            oSeries = New Chart.ChartSeries
            oSeries.IndicatorType = Chart.Indicator.IndicatorType.Analysis
            oChartView.AddSeries(oSeries)
            oSeries = New Chart.ChartSeries
            oSeries.IndicatorType = Chart.Indicator.IndicatorType.Projection
            oChartView.AddSeries(oSeries)

            Me.ctlChart.AddChart(oChartView)

            oChartView = New Chart.ChartView("", 20)
            oChartView.ShowXAxisLabels = True

            oSeries = New Chart.ChartSeries
            oSeries.IndicatorType = Chart.Indicator.IndicatorType.Volume
            oChartView.AddSeries(oSeries)
            oSeries = New Chart.ChartSeries
            oSeries.IndicatorType = Chart.Indicator.IndicatorType.MACD
            oChartView.AddSeries(oSeries)

            Me.ctlChart.AddChart(oChartView)
        End If

        If (Me.IsAdvanced) Then
            ' Same default layout as the analyzer chart, but stored in its own settings files, so
            ' each chart saves and restores independently.
            Me.ctlMarketChart.Initialize(Me.oApp.GetSettingsFilePath("MarketChartLayout"), Me.oApp.GetSettingsFilePath("MarketChartSettings"), Me.oApp.GetSettingsFilePath("MarketChartIndicators"))

            If (Not Me.ctlMarketChart.LoadFromFile) Then
                Dim oChartView As Chart.ChartView = Nothing
                Dim oSeries As Chart.ChartSeries = Nothing

                oChartView = New Chart.ChartView("", 20)
                oChartView.ShowXAxisLabels = False

                oSeries = New Chart.ChartSeries
                oSeries.IndicatorType = Chart.Indicator.IndicatorType.Price
                oChartView.AddSeries(oSeries)

                Me.ctlMarketChart.AddChart(oChartView)

                oChartView = New Chart.ChartView("", 60)
                oChartView.ShowXAxisLabels = False

                oSeries = New Chart.ChartSeries
                oSeries.IndicatorType = Chart.Indicator.IndicatorType.Analysis
                oChartView.AddSeries(oSeries)
                oSeries = New Chart.ChartSeries
                oSeries.IndicatorType = Chart.Indicator.IndicatorType.Projection
                oChartView.AddSeries(oSeries)

                Me.ctlMarketChart.AddChart(oChartView)

                oChartView = New Chart.ChartView("", 20)
                oChartView.ShowXAxisLabels = True

                oSeries = New Chart.ChartSeries
                oSeries.IndicatorType = Chart.Indicator.IndicatorType.Volume
                oChartView.AddSeries(oSeries)
                oSeries = New Chart.ChartSeries
                oSeries.IndicatorType = Chart.Indicator.IndicatorType.MACD
                oChartView.AddSeries(oSeries)

                Me.ctlMarketChart.AddChart(oChartView)
            End If

            ' Builds the report catalogue for Elite and above. The Add order sets each report's
            ' Index, and LoadReportList adds titles in that same order, so a report's Index equals
            ' its row in ReportListView. Inserting a report means keeping the nIndex steps
            ' consecutive. In group 1, ImageIndex equals Index.
            If (Me.m_oAccessLevel >= AccessLevel.Elite) Then
                Dim nIndex As Int32 = 0

                Me.oReports = New Generic.List(Of Report)

                nIndex = 0
                Me.oReports.Add(New Report("top_long_term_stocks", "Top Stocks", 1, nIndex, 0))
                nIndex += 1
                Me.oReports.Add(New Report("top_value_stocks", "Value Stocks", 1, nIndex, 1))
                nIndex += 1
                Me.oReports.Add(New Report("top_growth_stocks", "Growth Stocks", 1, nIndex, 2))
                nIndex += 1
                Me.oReports.Add(New Report("top_dividend_stocks", "Dividend Stocks", 1, nIndex, 3))
                nIndex += 1
                Me.oReports.Add(New Report("top_short_stocks", "Short Stocks", 1, nIndex, 4))
                nIndex += 1
                Me.oReports.Add(New Report("potential_takeovers", "Potential Buyouts", 1, nIndex, 5))
                nIndex += 1
                Me.oReports.Add(New Report("insider_activity", "Insider Activity", 1, nIndex, 6))
                nIndex += 1
                Me.oReports.Add(New Report("big_movers", "Big Movers", 1, nIndex, 7))
                nIndex += 1
                Me.oReports.Add(New Report("pre_market_movers", "Pre-Market Movers", 1, nIndex, 8))
                nIndex += 1
                Me.oReports.Add(New Report("volume_leaders", "Volume Leaders", 1, nIndex, 9))
                nIndex += 1
                Me.oReports.Add(New Report("gaps", "Gaps", 1, nIndex, 10))
                ' Only Ultimate gets earnings releases, appended as index 11 of group 1.
                If (Me.m_oAccessLevel = AccessLevel.Ultimate) Then
                    nIndex += 1
                    Me.oReports.Add(New Report("earnings_releases", "Earnings Releases", 1, nIndex, 11))
                End If

                ' Groups 2, 3 and 4 each hold one report at index 0. They match positions 1, 2 and
                ' 3 in cbbReportGroups, because the group number is SelectedIndex + 1.
                nIndex = 0
                Me.oReports.Add(New Report("top_etfs", "Top ETFs", 2, nIndex, 0))
                nIndex = 0
                Me.oReports.Add(New Report("top_mutual_funds", "Top Mutual Funds", 3, nIndex, 0))
                nIndex = 0
                Me.oReports.Add(New Report("top_bonds", "Top Bonds", 4, nIndex, 0))

                Dim oValue As Object = Me.oApp.Options.GetSettingValue("Lookup_InvestmentType")

                If (Not IsNothing(oValue)) AndAlso (Not String.IsNullOrEmpty(oValue.ToString)) Then
                    ' FindString does a case-insensitive prefix match against the default
                    ' investment type. A match raises SelectedIndexChanged, which fills the report
                    ' list. With no match it returns -1, no group is selected, and GetReport
                    ' returns Nothing.
                    Me.cbbReportGroups.SelectedIndex = Me.cbbReportGroups.FindString(oValue.ToString)
                Else
                    Me.cbbReportGroups.SelectedIndex = 0
                End If

                Me.ReportDataView.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                Me.ReportDataView.AutoSelectionMode = ReportList.AutoSelection.Index
                Me.ReportDataView.RowHeadersVisible = False
                Me.ReportDataView.AllowUserToResizeColumns = True
            End If
        End If

        ' Columns 0 and 1 of the dropdown show the Symbol and Name columns chosen in
        ' IntializeAutoComplete.
        Me.txtSymbol.DropDownWidth = 400
        Me.txtSymbol.DropDownHeight = 200
        Me.txtSymbol.SetColumnWidth(0, 25, True)
        Me.txtSymbol.SetColumnWidth(1, 75, True)
        Me.txtSymbol.Initialize(Me)
    End Sub

    ''' <summary>
    ''' Called from InitializeControls and again from OnAuthorized, so the tab set follows the
    ''' current level. All three optional pages are removed before any are added, which avoids
    ''' duplicates on repeated calls and keeps the order Screener, Market, Report.
    ''' </summary>
    Private Sub InitializeLayout()
        If (Me.IsAdvanced) Then
            Me.btnSearch.Visible = True

            Me.MainTab.TabPages.Remove(Me.ScreenerTab)
            Me.MainTab.TabPages.Remove(Me.MarketTab)
            Me.MainTab.TabPages.Remove(Me.ReportTab)
            Me.MainTab.TabPages.Add(Me.ScreenerTab)
            Me.MainTab.TabPages.Add(Me.MarketTab)
            ' Only Elite and Ultimate get the report page.
            If (CInt(Me.m_oAccessLevel) >= CInt(AccessLevel.Elite)) Then
                Me.MainTab.TabPages.Add(Me.ReportTab)
            End If
        Else
            Me.btnSearch.Visible = False

            Me.MainTab.TabPages.Remove(Me.ScreenerTab)
            Me.MainTab.TabPages.Remove(Me.MarketTab)
            Me.MainTab.TabPages.Remove(Me.ReportTab)
        End If
    End Sub

    ''' <summary>
    ''' Shows the titles of every report in the given group, in catalogue order, which keeps each
    ''' row index equal to Report.Index. When oReports is Nothing the list is left as it is, not
    ''' cleared.
    ''' </summary>
    Private Sub LoadReportList(Optional ByVal nGroup As Int32 = 1)
        If (Not IsNothing(Me.oReports)) Then
            Me.ReportListView.Items.Clear()

            For Each oReport As Report In Me.oReports
                If (oReport.Group = nGroup) Then
                    Me.ReportListView.Items.Add(oReport.Title, oReport.ImageIndex)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Maps the UI selection to a catalogue entry. For example, group position 0 with the third row
    ''' selected gives group 1, index 2, which is "Growth Stocks". It returns Nothing when no group
    ''' or no row is selected.
    ''' </summary>
    Private Function GetReport() As Report
        If (Me.cbbReportGroups.SelectedIndex >= 0) AndAlso (Not IsNothing(Me.ReportListView.SelectedItems)) AndAlso (Me.ReportListView.SelectedItems.Count > 0) Then
            Return Me.GetReport(Me.cbbReportGroups.SelectedIndex + 1, Me.ReportListView.SelectedItems(0).Index)
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Linear scan that returns the first entry matching both group and index, or Nothing when none
    ''' matches or the catalogue was never built.
    ''' </summary>
    Private Function GetReport(ByVal nGroup As Int32, ByVal nIndex As Int32) As Report
        Dim oReport As Report = Nothing

        If (Not IsNothing(Me.oReports)) Then
            For Each oCurrentReport As Report In Me.oReports
                If (oCurrentReport.Group = nGroup) AndAlso (oCurrentReport.Index = nIndex) Then
                    oReport = oCurrentReport

                    Exit For
                End If
            Next
        End If

        Return oReport
    End Function

#Region "Events"

    Private Sub Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Must run first. The option definitions and data files it sets up are read by every step
        ' below.
        Me.InitializeSettings()
        Me.lblRiskInfo.Text = "MilaTro provides an information service for investors. The information MilaTro obtains is deemed to be reliable but is not guaranteed for its correctness, accuracy, reliability, profit or otherwise. MilaTro does not warrant the information provided nor make any guarantees on performance. MilaTro, its publishers, owners, partners, affiliates or investors are not liable for any losses or damages, monetary or otherwise that result from this information." & vbNewLine & vbNewLine & "This list of securities is offered for informational purposes only, and does NOT constitute an offer or recommendation to buy or sell any security."
        Me.lblRiskInfo2.Text = Me.lblRiskInfo.Text

        Me.oApp.SplashImage = My.Resources.Splash
        ' Splash and update check run only when the setting is on and no command-line parameters
        ' were given. For example, a setting of True with one symbol argument gives False.
        Me.oApp.ShowSplash = CBool(Me.oApp.Options.GetSettingValue("Startup_ShowSplash") And (Me.oApp.Parameters.Count <= 0))
        Me.oApp.ShowWelcome = (Me.oApp.Parameters.Count <= 0)
        Me.oApp.CheckForAuthorization = True
        Me.oApp.CheckForUpdate = CBool(Me.oApp.Options.GetSettingValue("Startup_CheckForUpdates") And (Me.oApp.Parameters.Count <= 0))
        Me.oApp.ShowRegistration = True
        Me.oApp.DefaultWindowState = FormWindowState.Maximized
        Me.oApp.WelcomeBGColor = Color.SteelBlue
        Me.oApp.WelcomeTxtColor = Color.White

        ' OnAuthorized is removed and added again so it is subscribed once, and it is attached
        ' before Startup so a level reported during startup is in place when menus and controls
        ' are built below.
        RemoveHandler Me.oApp.Authorized, AddressOf OnAuthorized
        AddHandler Me.oApp.Authorized, AddressOf OnAuthorized
        Me.oApp.Startup()

        ' Runs with no status display, so an offline start skips the market request with no
        ' prompt.
        Me.LoadMarket()

        ' Blocks the UI thread for one second while the market request runs on its worker thread.
        Thread.Sleep(1000)

        Me.oApp.SetStartupStatus("Loading menus...")
        Me.InitializeMenus()
        Me.oApp.SetStartupStatus("Loading data...")
        ' Needs the lookup dialog and file path from InitializeSettings. It also builds the
        ' autocomplete source for the current market.
        Me.IntializeData()
        Me.oApp.SetStartupStatus("Loading controls...")
        Me.InitializeControls()
        ' The source was just built for the same market, so the IntializeAutoComplete call inside
        ' LoadSettings finds no change and skips the query.
        Me.LoadSettings()

        ' A symbol passed on the command line to a fresh instance is analyzed at once. bShowStatus
        ' is False, so an offline start shows no connect prompt.
        If (Not Me.oApp.IsRunning) AndAlso (Me.oApp.Parameters.Count > 0) Then
            Me.txtSymbol.Text = Me.oApp.Parameters.Item(0)

            If (Not String.IsNullOrEmpty(Me.txtSymbol.Text)) Then Me.Analyze(False)
        End If
    End Sub

    Private Sub Main_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Pauses the UI thread for two seconds before the app enters its running state.
        Thread.Sleep(2000)

        Me.oApp.SetStartupStatus("Running...")
        Me.oApp.Run()
    End Sub

    Private Sub Main_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Saves the chart layouts only once. The market chart is saved only when advanced, because
        ' only then was it initialized.
        If (Not Me.oApp.IsClosed) Then
            Me.ctlChart.SaveLayout()
            If (Me.IsAdvanced) Then
                Me.ctlMarketChart.SaveLayout()
            End If

            Me.oApp.Close(False)
        End If
    End Sub

    Private Sub mOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mOptions.Click
        ' Re-applies settings only when the options dialog reports a change. A new market, for
        ' instance, rebuilds the autocomplete source.
        If (Me.oApp.ShowOptions()) Then
            Me.LoadSettings()
        End If
    End Sub

    Private Sub btnAnalyze_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnalyze.Click
        Me.Analyze()
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Me.Screen()
    End Sub

    Private Sub mSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mSearch.Click
        Me.Screen()
    End Sub

    Private Sub mLookup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mLookup.Click
        Dim sSymbol As String = Me.Lookup

        If (Not String.IsNullOrEmpty(sSymbol)) Then
            Me.txtSymbol.Text = sSymbol

            Me.Analyze()
        End If
    End Sub

    Private Sub btnLookup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLookup.Click
        Dim sSymbol As String = Me.Lookup

        If (Not String.IsNullOrEmpty(sSymbol)) Then
            Me.txtSymbol.Text = sSymbol

            Me.Analyze()
        End If
    End Sub

    Private Sub btnLoadMarket_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadMarket.Click
        Me.AnalyzeMarket()
    End Sub

    Private Sub btnLoadReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadReport.Click
        Me.LoadReport()
    End Sub

    Private Sub txtSymbol_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSymbol.KeyDown
        If (e.KeyCode = Keys.Enter) Then
            ' Suppressing the key stops Enter from also reaching the text control after Analyze
            ' starts.
            e.SuppressKeyPress = True
            Me.Analyze()
        End If
    End Sub

    Private Sub txtSymbol_SelectionChanged() Handles txtSymbol.SelectionChanged
        ' Picking an entry in the autocomplete dropdown starts the analysis right away.
        Me.Analyze()
    End Sub

    Private Sub ctlChart_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlChart.Load
        Me.ctlChart.SetToolbar(Me.AnalyzeToolBar)
    End Sub

    Private Sub ctlMarketChart_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlMarketChart.Load
        Me.ctlMarketChart.SetToolbar(Me.MarketToolBar)
    End Sub

    Private Sub cbbIndexes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbbIndexes.SelectedIndexChanged
        ' Stores the position, not the index ID, and InitializeSettings restores it on the next
        ' start.
        Me.oApp.Registry.SetValue("Market_Index", Me.cbbIndexes.SelectedIndex, RegistryHandler.ValueType.Default)
    End Sub

    Private Sub cbbReportGroups_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbbReportGroups.SelectedIndexChanged
        ' Group numbers are one higher than combo positions, so position 0 shows group 1.
        Me.LoadReportList(Me.cbbReportGroups.SelectedIndex + 1)
    End Sub

    ''' <summary>
    ''' Cached rows are shown without a server call, and otherwise the report is fetched. When a
    ''' selection is cleared, GetReport returns Nothing and nothing happens.
    ''' </summary>
    Private Sub ReportListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportListView.SelectedIndexChanged
        Dim oReport As Report = Me.GetReport()

        If (Not IsNothing(oReport)) Then
            If (Not IsNothing(oReport.Data)) AndAlso (oReport.Data.Count > 0) Then
                Me.LoadReportData(oReport)
            Else
                Me.LoadReport()
            End If
        End If
    End Sub

    Private Sub ReportDataView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportDataView.DoubleClick
        ' Reads the Symbol column of the selected report row and analyzes that investment on the
        ' analyzer tab.
        Dim sSymbol As String = CStr(Me.ReportDataView.GetSelectedValueByName("Symbol"))

        If (Not String.IsNullOrEmpty(sSymbol)) Then
            Me.txtSymbol.Text = sSymbol
            Me.Analyze()
        End If
    End Sub

#Region "Data"

#Region "Load"

    ''' <summary>
    ''' Shows one investment's profile. The returned symbol is written back to the symbol box before
    ''' an index's symbol is cleared, so the box keeps it while the window and chart titles show
    ''' only the name. With a symbol, the window title reads "&lt;app title&gt; - &lt;name&gt;
    ''' (&lt;symbol&gt;)". Invalid input only shows a message.
    ''' </summary>
    Private Sub LoadInvestment(ByVal oData As StockData.DataGroup)
        If (Not IsNothing(oData)) AndAlso (Not IsNothing(oData.ProfileData)) Then
            Me.txtSymbol.Text = oData.ProfileData.Symbol

            If (oData.ProfileData.Type = StockData.InvestmentType.Index) Then
                ' This clears the symbol on the profile object itself, which is later given to
                ' ReportView.
                oData.ProfileData.Symbol = String.Empty
            End If

            If (Not String.IsNullOrEmpty(oData.ProfileData.Symbol)) Then
                Me.Text = String.Format("{0} - {1} ({2})", Me.oApp.Settings.Title, oData.ProfileData.Name, oData.ProfileData.Symbol)
                Me.ctlChart.Title = String.Format("{0} ({1})", oData.ProfileData.Name, oData.ProfileData.Symbol)
            Else
                Me.Text = String.Format("{0} - {1}", Me.oApp.Settings.Title, oData.ProfileData.Name)
                Me.ctlChart.Title = String.Format("{0}", oData.ProfileData.Name)
            End If

            ' When GetStockData returns Nothing, the chart, ratings and report view keep their old
            ' contents, but the analyzer tab is still selected.
            Dim oStockData As StockData = oData.GetStockData

            If (Not IsNothing(oStockData)) Then
                ' The current quote (last trade time, open, high, low, price, volume) is inserted
                ' at position 0 before the series reaches the chart.
                oStockData.Insert(0, oData.ProfileData.LastTrade, oData.ProfileData.Open, oData.ProfileData.High, oData.ProfileData.Low, oData.ProfileData.Price, oData.ProfileData.Volume, True)

                Me.ctlChart.SetData(oStockData)

                Me.RatingView.Overall = oData.ProfileData.OverallRating
                Me.RatingView.Financial = oData.ProfileData.FinancialRating
                Me.RatingView.Trend = oData.ProfileData.TrendRating
                Me.RatingView.Growth = oData.ProfileData.GrowthRating
                Me.RatingView.Risk = oData.ProfileData.RiskRating
                Me.RatingView.Value = oData.ProfileData.ValueRating
                Me.RatingView.Industry = oData.ProfileData.IndustryRank
                Me.RatingView.UpdateData()

                Me.ReportView.Data = oData.ProfileData
                Me.ReportView.UpdateData()

                ' The profile response may also carry MarketRisk. UpdateMarketAnalysis applies it
                ' only when it holds non-zero figures.
                Me.UpdateMarketAnalysis()
            End If

            Me.MainTab.SelectTab(0)
        Else
            Messenger.ShowMessage("Invalid Symbol!", Messenger.MessageType.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as LoadInvestment but for the market chart and MarketData view. It leaves the
    ''' window title and symbol box alone and switches to the market tab.
    ''' </summary>
    Private Sub LoadMarketData(ByVal oData As StockData.DataGroup)
        If (Not IsNothing(oData)) AndAlso (Not IsNothing(oData.ProfileData)) Then
            If (Not String.IsNullOrEmpty(oData.ProfileData.Symbol)) Then
                Me.ctlMarketChart.Title = String.Format("{0} ({1})", oData.ProfileData.Name, oData.ProfileData.Symbol)
            Else
                Me.ctlMarketChart.Title = String.Format("{0}", oData.ProfileData.Name)
            End If

            Dim oStockData As StockData = oData.GetStockData

            If (Not IsNothing(oStockData)) Then
                oStockData.Insert(0, oData.ProfileData.LastTrade, oData.ProfileData.Open, oData.ProfileData.High, oData.ProfileData.Low, oData.ProfileData.Price, oData.ProfileData.Volume, True)

                Me.ctlMarketChart.SetData(oStockData)

                Me.MarketData.Data = oData.ProfileData
                Me.MarketData.UpdateData()

                Me.UpdateMarketAnalysis()
            End If

            Me.MainTab.SelectTab(2)
        Else
            Messenger.ShowMessage("Invalid Market Index!", Messenger.MessageType.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Shows a fetched report in the grid. Columns come from the row dictionaries, and column types
    ''' and styles are then set for the known column names. Rows are loaded only after all column
    ''' settings are in place. Empty or missing data only shows a message.
    ''' </summary>
    Private Sub LoadReportData(ByVal oReport As Report)
        If (Not IsNothing(oReport)) AndAlso (Not IsNothing(oReport.Data)) AndAlso (oReport.Data.Count > 0) Then
            Me.ReportTitle.Text = oReport.Title

            Me.MainTab.SelectTab(3)

            Me.ReportDataView.LoadColumnsFromDataObject(oReport.Data, "RowNum", "InvestmentID", "InvestmentTypeID", "ReportInvestmentID", "ReportUpdateID", "ReportID")
            ' Risk is the only column drawn as ReverseBarGraph. Value, Growth, Trend and Rating
            ' use BarGraph, and the percentage columns all use the Green and Red style.
            Me.ReportDataView.SetColumnInfo("Symbol", ReportList.ColumnType.Label, , , , New ReportList.CellStyle(FontStyle.Bold))
            Me.ReportDataView.SetColumnInfo("Date", ReportList.ColumnType.Label, GetType(Date), , , New ReportList.CellStyle(ReportList.CellStyle.CellStyleFormat.Date))
            Me.ReportDataView.SetColumnInfo("Change Prcnt", "ChangePrcnt", ReportList.ColumnType.Label, GetType(Double), , , New ReportList.CellStyle(ReportList.CellStyle.CellStyleFormat.Percent, Color.Green, Color.Red))
            Me.ReportDataView.SetColumnInfo("Vol Change", "VolChange", ReportList.ColumnType.Label, GetType(Double), , , New ReportList.CellStyle(ReportList.CellStyle.CellStyleFormat.Percent, Color.Green, Color.Red))
            Me.ReportDataView.SetColumnInfo("Valuation", ReportList.ColumnType.Label, GetType(Double), , , New ReportList.CellStyle(ReportList.CellStyle.CellStyleFormat.Percent, Color.Green, Color.Red))
            Me.ReportDataView.SetColumnInfo("Est", "Est", ReportList.ColumnType.Label, GetType(Double), , , New ReportList.CellStyle(ReportList.CellStyle.CellStyleFormat.Percent, Color.Green, Color.Red))
            Me.ReportDataView.SetColumnInfo("Nxt Qtr", "NxtQtr", ReportList.ColumnType.Label, GetType(Double), , , New ReportList.CellStyle(ReportList.CellStyle.CellStyleFormat.Percent, Color.Green, Color.Red))
            Me.ReportDataView.SetColumnInfo("Cur Yr", "CurYr", ReportList.ColumnType.Label, GetType(Double), , , New ReportList.CellStyle(ReportList.CellStyle.CellStyleFormat.Percent, Color.Green, Color.Red))
            Me.ReportDataView.SetColumnInfo("Nxt Yr", "NxtYr", ReportList.ColumnType.Label, GetType(Double), , , New ReportList.CellStyle(ReportList.CellStyle.CellStyleFormat.Percent, Color.Green, Color.Red))
            Me.ReportDataView.SetColumnInfo("Ind Est", "IndEst", ReportList.ColumnType.Label, GetType(Double), , , New ReportList.CellStyle(ReportList.CellStyle.CellStyleFormat.Percent, Color.Green, Color.Red))
            Me.ReportDataView.SetColumnInfo("Ind Nxt Qtr", "IndNxtQtr", ReportList.ColumnType.Label, GetType(Double), , , New ReportList.CellStyle(ReportList.CellStyle.CellStyleFormat.Percent, Color.Green, Color.Red))
            Me.ReportDataView.SetColumnInfo("Ind Yr", "IndYr", ReportList.ColumnType.Label, GetType(Double), , , New ReportList.CellStyle(ReportList.CellStyle.CellStyleFormat.Percent, Color.Green, Color.Red))
            Me.ReportDataView.SetColumnInfo("Ind Nxt Yr", "IndNxtYr", ReportList.ColumnType.Label, GetType(Double), , , New ReportList.CellStyle(ReportList.CellStyle.CellStyleFormat.Percent, Color.Green, Color.Red))
            Me.ReportDataView.SetColumnInfo("Conf", ReportList.ColumnType.Label, GetType(Double), , , New ReportList.CellStyle(ReportList.CellStyle.CellStyleFormat.Percent, Color.Green, Color.Red))
            Me.ReportDataView.SetColumnInfo("Value", ReportList.ColumnType.BarGraph)
            Me.ReportDataView.SetColumnInfo("Growth", ReportList.ColumnType.BarGraph)
            Me.ReportDataView.SetColumnInfo("Trend", ReportList.ColumnType.BarGraph)
            Me.ReportDataView.SetColumnInfo("Risk", ReportList.ColumnType.ReverseBarGraph)
            Me.ReportDataView.SetColumnInfo("Rating", ReportList.ColumnType.BarGraph)
            Me.ReportDataView.LoadRowsFromDataObject(oReport.Data)
        Else
            Messenger.ShowMessage("No Report Data Available", Messenger.MessageType.Exclamation)
        End If
    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' Called from the worker thread through Complete, it re-enters on the UI thread with Invoke
    ''' and waits there until the UI work finishes. Only the first data group of the response is
    ''' shown.
    ''' </summary>
    Private Sub AnalyzeCompleted()
        If (Not Me.InvokeRequired) Then
            Me.oThreadHandler.Close()

            If (Not IsNothing(Me.oApp.Server.DataResponse)) AndAlso (Not IsNothing(Me.oApp.Server.DataResponse.Data)) AndAlso (Me.oApp.Server.DataResponse.Data.Count > 0) Then
                Me.LoadInvestment(Me.oApp.Server.DataResponse.Data(0))
            Else
                Messenger.ShowMessage("Invalid Symbol!", Messenger.MessageType.Exclamation)
            End If
        Else
            Me.Invoke(New AnalyzeCompleted_Delegate(AddressOf AnalyzeCompleted))
        End If
    End Sub

    ''' <summary>
    ''' Re-invokes through AnalyzeCompleted_Delegate. That delegate has the same empty signature as
    ''' AnalyzeMarketCompleted_Delegate, so either one fits this method.
    ''' </summary>
    Private Sub AnalyzeMarketCompleted()
        If (Not Me.InvokeRequired) Then
            Me.oThreadHandler.Close()

            If (Not IsNothing(Me.oApp.Server.DataResponse)) AndAlso (Not IsNothing(Me.oApp.Server.DataResponse.Data)) AndAlso (Me.oApp.Server.DataResponse.Data.Count > 0) Then
                Me.LoadMarketData(Me.oApp.Server.DataResponse.Data(0))
            Else
                Messenger.ShowMessage("Invalid Market Index!", Messenger.MessageType.Exclamation)
            End If
        Else
            Me.Invoke(New AnalyzeCompleted_Delegate(AddressOf AnalyzeMarketCompleted))
        End If
    End Sub

    ''' <summary>
    ''' The bare market request carries no chart data. Only the market analysis panel is refreshed.
    ''' </summary>
    Private Sub LoadMarketCompleted()
        If (Not Me.InvokeRequired) Then
            Me.oThreadHandler.Close()

            Me.UpdateMarketAnalysis()
        Else
            Me.Invoke(New LoadMarketCompleted_Delegate(AddressOf LoadMarketCompleted))
        End If
    End Sub

    ''' <summary>
    ''' The report controls are enabled again before the response is checked, so they are usable
    ''' whether or not data arrived. The fetched rows are cached on the currently selected Report.
    ''' When ReportData is Nothing nothing is cached, so the next selection fetches again.
    ''' </summary>
    Private Sub LoadReportCompleted()
        If (Not Me.InvokeRequired) Then
            Me.oThreadHandler.Close()

            Me.cbbReportGroups.Enabled = True
            Me.ReportListView.Enabled = True
            Me.ReportDataView.Enabled = True

            If (Not IsNothing(Me.oApp.Server.DataResponse)) AndAlso (Not IsNothing(Me.oApp.Server.DataResponse.ReportData)) Then
                Dim oReport As Report = Me.GetReport

                If (Not IsNothing(oReport)) Then
                    Me.ReportTitle.Text = oReport.Title
                    oReport.Data = Me.oApp.Server.DataResponse.ReportData
                    Me.LoadReportData(oReport)
                End If
            Else
                Messenger.ShowMessage("No Report Data Available", Messenger.MessageType.Exclamation)
            End If
        Else
            Me.Invoke(New LoadReportCompleted_Delegate(AddressOf LoadReportCompleted))
        End If
    End Sub

    ''' <summary>
    ''' Builds the screener result list from every returned group that has profile data and skips
    ''' the rest. PickType, TradeType and InvestmentValue are copied from the request that produced
    ''' the results onto each profile. OnAnalyze is removed and added again so repeated searches
    ''' keep one subscription.
    ''' </summary>
    Private Sub SearchCompleted()
        If (Not Me.InvokeRequired) Then
            Me.oThreadHandler.Close()

            If (Not IsNothing(Me.oApp.Server.DataResponse)) AndAlso (Not IsNothing(Me.oApp.Server.DataResponse.Data)) AndAlso (Me.oApp.Server.DataResponse.Data.Count > 0) Then
                Me.UpdateMarketAnalysis()

                Me.InvestmentView.Data = New Generic.List(Of StockData.DataGroup)

                For Each oDataGroup As StockData.DataGroup In Me.oApp.Server.DataResponse.Data
                    If (Not IsNothing(oDataGroup.ProfileData)) Then
                        oDataGroup.ProfileData.PickType = Me.oApp.Server.DataRequest.PickType
                        oDataGroup.ProfileData.PickTradeType = Me.oApp.Server.DataRequest.TradeType
                        oDataGroup.ProfileData.InvestmentValue = Me.oApp.Server.DataRequest.InvestmentValue

                        Me.InvestmentView.Data.Add(oDataGroup)
                    End If
                Next

                Me.InvestmentView.Initialize()
                RemoveHandler Me.InvestmentView.Analyze, AddressOf OnAnalyze
                AddHandler Me.InvestmentView.Analyze, AddressOf OnAnalyze

                Me.MainTab.SelectTab(1)
            Else
                Messenger.ShowMessage("No Results Available", Messenger.MessageType.Exclamation)
            End If
        Else
            Me.Invoke(New SearchCompleted_Delegate(AddressOf SearchCompleted))
        End If
    End Sub

    ''' <summary>
    ''' Copies the market risk figures only when the response carries them with Overall or Today
    ''' above zero. With both at 0 the panel keeps its previous values. Several completion handlers
    ''' call this against the same shared response.
    ''' </summary>
    Private Sub UpdateMarketAnalysis()
        If (Not IsNothing(Me.oApp.Server)) AndAlso (Not IsNothing(Me.oApp.Server.DataResponse)) AndAlso (Not IsNothing(Me.oApp.Server.DataResponse.MarketRisk)) AndAlso ((Me.oApp.Server.DataResponse.MarketRisk.Overall > 0) OrElse (Me.oApp.Server.DataResponse.MarketRisk.Today > 0)) Then
            Me.MarketAnalysisView.Overall = Me.oApp.Server.DataResponse.MarketRisk.Overall
            Me.MarketAnalysisView.Today = Me.oApp.Server.DataResponse.MarketRisk.Today
            Me.MarketAnalysisView.Tomorrow = Me.oApp.Server.DataResponse.MarketRisk.Tomorrow
            Me.MarketAnalysisView.NextWeek = Me.oApp.Server.DataResponse.MarketRisk.NextWeek
            Me.MarketAnalysisView.NextMonth = Me.oApp.Server.DataResponse.MarketRisk.NextMonth
            Me.MarketAnalysisView.LastWeek = Me.oApp.Server.DataResponse.MarketRisk.LastWeek
            Me.MarketAnalysisView.LastMonth = Me.oApp.Server.DataResponse.MarketRisk.LastMonth
            Me.MarketAnalysisView.Probability = Me.oApp.Server.DataResponse.MarketRisk.Probability
            Me.MarketAnalysisView.Volatility = Me.oApp.Server.DataResponse.MarketRisk.Volatility
            Me.MarketAnalysisView.UpdateData()
        End If
    End Sub

    ''' <summary>
    ''' Marshals to the UI thread, closes the status display and shows the message. The report
    ''' controls are enabled for any failed request, because a report fetch may have disabled them.
    ''' </summary>
    Private Sub DataError(ByVal sErrorMsg As String)
        If (Me.InvokeRequired) Then
            Me.Invoke(New DataError_Delegate(AddressOf DataError), sErrorMsg)
            Return
        End If

        Me.oThreadHandler.Close()

        Me.cbbReportGroups.Enabled = True
        Me.ReportListView.Enabled = True
        Me.ReportDataView.Enabled = True

        Messenger.ShowMessage(sErrorMsg, Messenger.MessageType.Warning)
    End Sub

    ''' <summary>
    ''' Raised by InvestmentView for a screener result. It copies the symbol into the symbol box and
    ''' analyzes it with the usual prompts.
    ''' </summary>
    Private Sub OnAnalyze(ByVal oData As StockData.DataGroup)
        If (Not IsNothing(oData)) AndAlso (Not IsNothing(oData.ProfileData)) Then
            Me.txtSymbol.Text = oData.ProfileData.Symbol
            Me.Analyze()
        End If
    End Sub

    ''' <summary>
    ''' A negative AccessLevel leaves the current level unchanged. Any other value is cast straight
    ''' to the enum, so 3 becomes Elite. The tabs are then rebuilt for the new level.
    ''' </summary>
    Private Sub OnAuthorized(ByVal oAppConfig As AppConfig)
        If (Not IsNothing(oAppConfig)) Then
            If (oAppConfig.AccessLevel >= 0) Then
                Me.m_oAccessLevel = CType(oAppConfig.AccessLevel, AccessLevel)
            End If

            Me.InitializeLayout()
        End If
    End Sub

#End Region

#Region "Delegates"

    ''' <summary>
    ''' Used only with Invoke to re-enter the handlers on the UI thread. The parameterless delegates
    ''' fit the completion handlers, and DataError_Delegate carries the error text.
    ''' </summary>
    Private Delegate Sub AnalyzeCompleted_Delegate()
    Private Delegate Sub AnalyzeMarketCompleted_Delegate()
    Private Delegate Sub LoadMarketCompleted_Delegate()
    Private Delegate Sub LoadReportCompleted_Delegate()
    Private Delegate Sub SearchCompleted_Delegate()
    Private Delegate Sub DataError_Delegate(ByVal sErrorMsg As String)

#End Region

#End Region

#End Region

#End Region

#End Region

End Class
