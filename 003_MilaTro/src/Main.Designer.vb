<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.MenuBar = New System.Windows.Forms.MenuStrip
        Me.mCharts = New System.Windows.Forms.ToolStripMenuItem
        Me.mAnalyzer = New System.Windows.Forms.ToolStripMenuItem
        Me.mMarket = New System.Windows.Forms.ToolStripMenuItem
        Me.mTools = New System.Windows.Forms.ToolStripMenuItem
        Me.mSearch = New System.Windows.Forms.ToolStripMenuItem
        Me.mSearchSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.mLookup = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.mHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolBar = New System.Windows.Forms.ToolStrip
        Me.lblSymbol = New System.Windows.Forms.ToolStripLabel
        Me.txtSymbol = New ZalvaRo.Controls.AutoCompleteTextBoxTS
        Me.btnAnalyze = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.btnLookup = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.btnSearch = New System.Windows.Forms.ToolStripButton
        Me.MainSplitter = New System.Windows.Forms.SplitContainer
        Me.ctlChart = New ZalvaRo.Controls.Chart
        Me.SubSplitter = New System.Windows.Forms.SplitContainer
        Me.RatingView = New ZalvaRo.Reports.Rating
        Me.ReportView = New ZalvaRo.Reports.ReportView
        Me.MainTab = New System.Windows.Forms.TabControl
        Me.AnalyzeTab = New System.Windows.Forms.TabPage
        Me.AnalyzeToolBar = New System.Windows.Forms.ToolStrip
        Me.ScreenerTab = New System.Windows.Forms.TabPage
        Me.InvestmentView = New ZalvaRo.Controls.InvestmentView
        Me.ScreenerPanel = New System.Windows.Forms.Panel
        Me.lblRiskInfo = New System.Windows.Forms.Label
        Me.hdrRiskInfo = New System.Windows.Forms.Label
        Me.MarketTab = New System.Windows.Forms.TabPage
        Me.MarketSplitter = New System.Windows.Forms.SplitContainer
        Me.ctlMarketChart = New ZalvaRo.Controls.Chart
        Me.MarketSubSplitter = New System.Windows.Forms.SplitContainer
        Me.MarketAnalysisView = New ZalvaRo.Reports.MartketAnalysis
        Me.MarketData = New ZalvaRo.Reports.Index
        Me.MarketToolBar = New System.Windows.Forms.ToolStrip
        Me.lblMarketIndex = New System.Windows.Forms.ToolStripLabel
        Me.cbbIndexes = New System.Windows.Forms.ToolStripComboBox
        Me.btnLoadMarket = New System.Windows.Forms.ToolStripButton
        Me.ReportTab = New System.Windows.Forms.TabPage
        Me.ReportSplitter = New System.Windows.Forms.SplitContainer
        Me.ReportListView = New System.Windows.Forms.ListView
        Me.iReports = New System.Windows.Forms.ImageList(Me.components)
        Me.ReportDataView = New ZalvaRo.Controls.ReportList
        Me.ReportTitle = New System.Windows.Forms.Label
        Me.ReportToolBar = New System.Windows.Forms.ToolStrip
        Me.lblReportType = New System.Windows.Forms.ToolStripLabel
        Me.cbbReportGroups = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.btnLoadReport = New System.Windows.Forms.ToolStripButton
        Me.ReportPanel = New System.Windows.Forms.Panel
        Me.lblRiskInfo2 = New System.Windows.Forms.Label
        Me.hdrRiskInfo2 = New System.Windows.Forms.Label
        Me.iMainTab = New System.Windows.Forms.ImageList(Me.components)
        Me.MenuBar.SuspendLayout()
        Me.ToolBar.SuspendLayout()
        Me.MainSplitter.Panel1.SuspendLayout()
        Me.MainSplitter.Panel2.SuspendLayout()
        Me.MainSplitter.SuspendLayout()
        Me.SubSplitter.Panel1.SuspendLayout()
        Me.SubSplitter.Panel2.SuspendLayout()
        Me.SubSplitter.SuspendLayout()
        CType(Me.RatingView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainTab.SuspendLayout()
        Me.AnalyzeTab.SuspendLayout()
        Me.ScreenerTab.SuspendLayout()
        Me.ScreenerPanel.SuspendLayout()
        Me.MarketTab.SuspendLayout()
        Me.MarketSplitter.Panel1.SuspendLayout()
        Me.MarketSplitter.Panel2.SuspendLayout()
        Me.MarketSplitter.SuspendLayout()
        Me.MarketSubSplitter.Panel1.SuspendLayout()
        Me.MarketSubSplitter.Panel2.SuspendLayout()
        Me.MarketSubSplitter.SuspendLayout()
        CType(Me.MarketAnalysisView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MarketToolBar.SuspendLayout()
        Me.ReportTab.SuspendLayout()
        Me.ReportSplitter.Panel1.SuspendLayout()
        Me.ReportSplitter.Panel2.SuspendLayout()
        Me.ReportSplitter.SuspendLayout()
        CType(Me.ReportDataView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ReportToolBar.SuspendLayout()
        Me.ReportPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuBar
        '
        Me.MenuBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mCharts, Me.mTools, Me.mHelp})
        Me.MenuBar.Location = New System.Drawing.Point(0, 0)
        Me.MenuBar.Name = "MenuBar"
        Me.MenuBar.Size = New System.Drawing.Size(1024, 24)
        Me.MenuBar.TabIndex = 0
        '
        'mCharts
        '
        Me.mCharts.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mAnalyzer, Me.mMarket})
        Me.mCharts.Name = "mCharts"
        Me.mCharts.Size = New System.Drawing.Size(53, 20)
        Me.mCharts.Text = "Charts"
        '
        'mAnalyzer
        '
        Me.mAnalyzer.Image = CType(resources.GetObject("mAnalyzer.Image"), System.Drawing.Image)
        Me.mAnalyzer.Name = "mAnalyzer"
        Me.mAnalyzer.Size = New System.Drawing.Size(157, 22)
        Me.mAnalyzer.Text = "Analyzer"
        '
        'mMarket
        '
        Me.mMarket.Image = CType(resources.GetObject("mMarket.Image"), System.Drawing.Image)
        Me.mMarket.Name = "mMarket"
        Me.mMarket.Size = New System.Drawing.Size(157, 22)
        Me.mMarket.Text = "Market Analysis"
        '
        'mTools
        '
        Me.mTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mSearch, Me.mSearchSeparator, Me.mLookup, Me.ToolStripSeparator2, Me.mOptions})
        Me.mTools.Name = "mTools"
        Me.mTools.Size = New System.Drawing.Size(48, 20)
        Me.mTools.Text = "Tools"
        '
        'mSearch
        '
        Me.mSearch.Image = CType(resources.GetObject("mSearch.Image"), System.Drawing.Image)
        Me.mSearch.Name = "mSearch"
        Me.mSearch.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mSearch.Size = New System.Drawing.Size(225, 22)
        Me.mSearch.Text = "Investment Screener"
        '
        'mSearchSeparator
        '
        Me.mSearchSeparator.Name = "mSearchSeparator"
        Me.mSearchSeparator.Size = New System.Drawing.Size(222, 6)
        '
        'mLookup
        '
        Me.mLookup.Image = CType(resources.GetObject("mLookup.Image"), System.Drawing.Image)
        Me.mLookup.Name = "mLookup"
        Me.mLookup.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.mLookup.Size = New System.Drawing.Size(225, 22)
        Me.mLookup.Text = "Investment Lookup..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(222, 6)
        '
        'mOptions
        '
        Me.mOptions.Image = CType(resources.GetObject("mOptions.Image"), System.Drawing.Image)
        Me.mOptions.Name = "mOptions"
        Me.mOptions.Size = New System.Drawing.Size(225, 22)
        Me.mOptions.Text = "Options..."
        '
        'mHelp
        '
        Me.mHelp.Name = "mHelp"
        Me.mHelp.Size = New System.Drawing.Size(44, 20)
        Me.mHelp.Text = "Help"
        '
        'ToolBar
        '
        Me.ToolBar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblSymbol, Me.txtSymbol, Me.btnAnalyze, Me.ToolStripSeparator1, Me.btnLookup, Me.ToolStripSeparator3, Me.btnSearch})
        Me.ToolBar.Location = New System.Drawing.Point(0, 24)
        Me.ToolBar.Name = "ToolBar"
        Me.ToolBar.Size = New System.Drawing.Size(1024, 25)
        Me.ToolBar.TabIndex = 1
        Me.ToolBar.TabStop = True
        '
        'lblSymbol
        '
        Me.lblSymbol.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblSymbol.Name = "lblSymbol"
        Me.lblSymbol.Size = New System.Drawing.Size(48, 22)
        Me.lblSymbol.Text = "Symbol"
        '
        'txtSymbol
        '
        Me.txtSymbol.AutoComplete = True
        Me.txtSymbol.DataSource = Nothing
        Me.txtSymbol.DropDownHeight = 100
        Me.txtSymbol.DropDownWidth = 100
        Me.txtSymbol.Name = "txtSymbol"
        Me.txtSymbol.ShowHeaders = False
        Me.txtSymbol.Size = New System.Drawing.Size(100, 25)
        '
        'btnAnalyze
        '
        Me.btnAnalyze.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAnalyze.Image = CType(resources.GetObject("btnAnalyze.Image"), System.Drawing.Image)
        Me.btnAnalyze.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAnalyze.Name = "btnAnalyze"
        Me.btnAnalyze.Size = New System.Drawing.Size(23, 22)
        Me.btnAnalyze.Text = "Analyze"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnLookup
        '
        Me.btnLookup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnLookup.Image = CType(resources.GetObject("btnLookup.Image"), System.Drawing.Image)
        Me.btnLookup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLookup.Name = "btnLookup"
        Me.btnLookup.Size = New System.Drawing.Size(23, 22)
        Me.btnLookup.Text = "Investment Lookup"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'btnSearch
        '
        Me.btnSearch.Image = CType(resources.GetObject("btnSearch.Image"), System.Drawing.Image)
        Me.btnSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(134, 22)
        Me.btnSearch.Text = "Investment Screener"
        '
        'MainSplitter
        '
        Me.MainSplitter.BackColor = System.Drawing.SystemColors.Control
        Me.MainSplitter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainSplitter.Location = New System.Drawing.Point(0, 25)
        Me.MainSplitter.Margin = New System.Windows.Forms.Padding(0)
        Me.MainSplitter.Name = "MainSplitter"
        '
        'MainSplitter.Panel1
        '
        Me.MainSplitter.Panel1.Controls.Add(Me.ctlChart)
        '
        'MainSplitter.Panel2
        '
        Me.MainSplitter.Panel2.Controls.Add(Me.SubSplitter)
        Me.MainSplitter.Size = New System.Drawing.Size(1016, 463)
        Me.MainSplitter.SplitterDistance = 690
        Me.MainSplitter.TabIndex = 0
        Me.MainSplitter.TabStop = False
        '
        'ctlChart
        '
        Me.ctlChart.BackColor = System.Drawing.Color.White
        Me.ctlChart.BackgroundColor = System.Drawing.Color.White
        Me.ctlChart.BottomMargin = 10
        Me.ctlChart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlChart.IndicatorSettingsFilePath = Nothing
        Me.ctlChart.LayoutFilePath = Nothing
        Me.ctlChart.LeftMargin = 10
        Me.ctlChart.LoadLayout = True
        Me.ctlChart.Location = New System.Drawing.Point(0, 0)
        Me.ctlChart.Margin = New System.Windows.Forms.Padding(0)
        Me.ctlChart.MaxYears = 1
        Me.ctlChart.Name = "ctlChart"
        Me.ctlChart.PointerColor = System.Drawing.Color.Black
        Me.ctlChart.RightMargin = 10
        Me.ctlChart.SettingsFilePath = Nothing
        Me.ctlChart.ShowLegend = True
        Me.ctlChart.ShowPointer = True
        Me.ctlChart.ShowToolbar = False
        Me.ctlChart.Size = New System.Drawing.Size(690, 463)
        Me.ctlChart.TabIndex = 4
        Me.ctlChart.Title = ""
        Me.ctlChart.TitleColor = System.Drawing.Color.Empty
        Me.ctlChart.TitleFont = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.ctlChart.ToolBarCtrl = Nothing
        Me.ctlChart.TopMargin = 10
        '
        'SubSplitter
        '
        Me.SubSplitter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SubSplitter.Location = New System.Drawing.Point(0, 0)
        Me.SubSplitter.Name = "SubSplitter"
        Me.SubSplitter.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SubSplitter.Panel1
        '
        Me.SubSplitter.Panel1.Controls.Add(Me.RatingView)
        '
        'SubSplitter.Panel2
        '
        Me.SubSplitter.Panel2.Controls.Add(Me.ReportView)
        Me.SubSplitter.Size = New System.Drawing.Size(322, 463)
        Me.SubSplitter.SplitterDistance = 200
        Me.SubSplitter.TabIndex = 0
        Me.SubSplitter.TabStop = False
        '
        'RatingView
        '
        Me.RatingView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RatingView.Financial = Double.NaN
        Me.RatingView.Growth = Double.NaN
        Me.RatingView.Industry = Double.NaN
        Me.RatingView.Location = New System.Drawing.Point(0, 0)
        Me.RatingView.Margin = New System.Windows.Forms.Padding(0)
        Me.RatingView.Name = "RatingView"
        Me.RatingView.Overall = Double.NaN
        Me.RatingView.Risk = Double.NaN
        Me.RatingView.Size = New System.Drawing.Size(322, 200)
        Me.RatingView.TabIndex = 0
        Me.RatingView.TabStop = False
        Me.RatingView.Trend = Double.NaN
        Me.RatingView.Value = Double.NaN
        '
        'ReportView
        '
        Me.ReportView.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.ReportView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportView.Location = New System.Drawing.Point(0, 0)
        Me.ReportView.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportView.Name = "ReportView"
        Me.ReportView.Size = New System.Drawing.Size(322, 259)
        Me.ReportView.TabIndex = 5
        '
        'MainTab
        '
        Me.MainTab.Controls.Add(Me.AnalyzeTab)
        Me.MainTab.Controls.Add(Me.ScreenerTab)
        Me.MainTab.Controls.Add(Me.MarketTab)
        Me.MainTab.Controls.Add(Me.ReportTab)
        Me.MainTab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainTab.ImageList = Me.iMainTab
        Me.MainTab.Location = New System.Drawing.Point(0, 49)
        Me.MainTab.Margin = New System.Windows.Forms.Padding(0)
        Me.MainTab.Name = "MainTab"
        Me.MainTab.SelectedIndex = 0
        Me.MainTab.Size = New System.Drawing.Size(1024, 515)
        Me.MainTab.TabIndex = 2
        '
        'AnalyzeTab
        '
        Me.AnalyzeTab.Controls.Add(Me.MainSplitter)
        Me.AnalyzeTab.Controls.Add(Me.AnalyzeToolBar)
        Me.AnalyzeTab.ImageIndex = 0
        Me.AnalyzeTab.Location = New System.Drawing.Point(4, 23)
        Me.AnalyzeTab.Name = "AnalyzeTab"
        Me.AnalyzeTab.Size = New System.Drawing.Size(1016, 488)
        Me.AnalyzeTab.TabIndex = 0
        Me.AnalyzeTab.Text = "Analyzer"
        Me.AnalyzeTab.UseVisualStyleBackColor = True
        '
        'AnalyzeToolBar
        '
        Me.AnalyzeToolBar.Location = New System.Drawing.Point(0, 0)
        Me.AnalyzeToolBar.Name = "AnalyzeToolBar"
        Me.AnalyzeToolBar.Size = New System.Drawing.Size(1016, 25)
        Me.AnalyzeToolBar.TabIndex = 3
        Me.AnalyzeToolBar.TabStop = True
        '
        'ScreenerTab
        '
        Me.ScreenerTab.Controls.Add(Me.InvestmentView)
        Me.ScreenerTab.Controls.Add(Me.ScreenerPanel)
        Me.ScreenerTab.ImageIndex = 1
        Me.ScreenerTab.Location = New System.Drawing.Point(4, 23)
        Me.ScreenerTab.Name = "ScreenerTab"
        Me.ScreenerTab.Size = New System.Drawing.Size(1016, 488)
        Me.ScreenerTab.TabIndex = 1
        Me.ScreenerTab.Text = "Screener"
        Me.ScreenerTab.UseVisualStyleBackColor = True
        '
        'InvestmentView
        '
        Me.InvestmentView.BackColor = System.Drawing.Color.WhiteSmoke
        Me.InvestmentView.Data = Nothing
        Me.InvestmentView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.InvestmentView.Location = New System.Drawing.Point(0, 0)
        Me.InvestmentView.Name = "InvestmentView"
        Me.InvestmentView.Size = New System.Drawing.Size(1016, 388)
        Me.InvestmentView.TabIndex = 6
        '
        'ScreenerPanel
        '
        Me.ScreenerPanel.BackColor = System.Drawing.Color.White
        Me.ScreenerPanel.Controls.Add(Me.lblRiskInfo)
        Me.ScreenerPanel.Controls.Add(Me.hdrRiskInfo)
        Me.ScreenerPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ScreenerPanel.Location = New System.Drawing.Point(0, 388)
        Me.ScreenerPanel.Name = "ScreenerPanel"
        Me.ScreenerPanel.Padding = New System.Windows.Forms.Padding(10)
        Me.ScreenerPanel.Size = New System.Drawing.Size(1016, 100)
        Me.ScreenerPanel.TabIndex = 0
        '
        'lblRiskInfo
        '
        Me.lblRiskInfo.BackColor = System.Drawing.Color.White
        Me.lblRiskInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRiskInfo.Location = New System.Drawing.Point(10, 23)
        Me.lblRiskInfo.Margin = New System.Windows.Forms.Padding(0)
        Me.lblRiskInfo.Name = "lblRiskInfo"
        Me.lblRiskInfo.Padding = New System.Windows.Forms.Padding(5)
        Me.lblRiskInfo.Size = New System.Drawing.Size(996, 67)
        Me.lblRiskInfo.TabIndex = 0
        Me.lblRiskInfo.Text = "None"
        '
        'hdrRiskInfo
        '
        Me.hdrRiskInfo.AutoSize = True
        Me.hdrRiskInfo.BackColor = System.Drawing.Color.White
        Me.hdrRiskInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.hdrRiskInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.hdrRiskInfo.ForeColor = System.Drawing.Color.Red
        Me.hdrRiskInfo.Location = New System.Drawing.Point(10, 10)
        Me.hdrRiskInfo.Name = "hdrRiskInfo"
        Me.hdrRiskInfo.Size = New System.Drawing.Size(105, 13)
        Me.hdrRiskInfo.TabIndex = 0
        Me.hdrRiskInfo.Text = "*** WARNING ***"
        '
        'MarketTab
        '
        Me.MarketTab.Controls.Add(Me.MarketSplitter)
        Me.MarketTab.Controls.Add(Me.MarketToolBar)
        Me.MarketTab.ImageIndex = 2
        Me.MarketTab.Location = New System.Drawing.Point(4, 23)
        Me.MarketTab.Name = "MarketTab"
        Me.MarketTab.Size = New System.Drawing.Size(1016, 488)
        Me.MarketTab.TabIndex = 2
        Me.MarketTab.Text = "Market Analysis"
        Me.MarketTab.UseVisualStyleBackColor = True
        '
        'MarketSplitter
        '
        Me.MarketSplitter.BackColor = System.Drawing.SystemColors.Control
        Me.MarketSplitter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MarketSplitter.Location = New System.Drawing.Point(0, 25)
        Me.MarketSplitter.Margin = New System.Windows.Forms.Padding(0)
        Me.MarketSplitter.Name = "MarketSplitter"
        '
        'MarketSplitter.Panel1
        '
        Me.MarketSplitter.Panel1.Controls.Add(Me.ctlMarketChart)
        '
        'MarketSplitter.Panel2
        '
        Me.MarketSplitter.Panel2.Controls.Add(Me.MarketSubSplitter)
        Me.MarketSplitter.Size = New System.Drawing.Size(1016, 463)
        Me.MarketSplitter.SplitterDistance = 690
        Me.MarketSplitter.TabIndex = 0
        Me.MarketSplitter.TabStop = False
        '
        'ctlMarketChart
        '
        Me.ctlMarketChart.BackColor = System.Drawing.Color.White
        Me.ctlMarketChart.BackgroundColor = System.Drawing.Color.White
        Me.ctlMarketChart.BottomMargin = 10
        Me.ctlMarketChart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlMarketChart.IndicatorSettingsFilePath = Nothing
        Me.ctlMarketChart.LayoutFilePath = Nothing
        Me.ctlMarketChart.LeftMargin = 10
        Me.ctlMarketChart.LoadLayout = True
        Me.ctlMarketChart.Location = New System.Drawing.Point(0, 0)
        Me.ctlMarketChart.Margin = New System.Windows.Forms.Padding(0)
        Me.ctlMarketChart.MaxYears = 1
        Me.ctlMarketChart.Name = "ctlMarketChart"
        Me.ctlMarketChart.PointerColor = System.Drawing.Color.Black
        Me.ctlMarketChart.RightMargin = 10
        Me.ctlMarketChart.SettingsFilePath = Nothing
        Me.ctlMarketChart.ShowLegend = True
        Me.ctlMarketChart.ShowPointer = True
        Me.ctlMarketChart.ShowToolbar = False
        Me.ctlMarketChart.Size = New System.Drawing.Size(690, 463)
        Me.ctlMarketChart.TabIndex = 8
        Me.ctlMarketChart.Title = ""
        Me.ctlMarketChart.TitleColor = System.Drawing.Color.Empty
        Me.ctlMarketChart.TitleFont = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.ctlMarketChart.ToolBarCtrl = Nothing
        Me.ctlMarketChart.TopMargin = 10
        '
        'MarketSubSplitter
        '
        Me.MarketSubSplitter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MarketSubSplitter.Location = New System.Drawing.Point(0, 0)
        Me.MarketSubSplitter.Name = "MarketSubSplitter"
        Me.MarketSubSplitter.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'MarketSubSplitter.Panel1
        '
        Me.MarketSubSplitter.Panel1.Controls.Add(Me.MarketAnalysisView)
        '
        'MarketSubSplitter.Panel2
        '
        Me.MarketSubSplitter.Panel2.Controls.Add(Me.MarketData)
        Me.MarketSubSplitter.Size = New System.Drawing.Size(322, 463)
        Me.MarketSubSplitter.SplitterDistance = 200
        Me.MarketSubSplitter.TabIndex = 0
        Me.MarketSubSplitter.TabStop = False
        '
        'MarketAnalysisView
        '
        Me.MarketAnalysisView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MarketAnalysisView.LastMonth = Double.NaN
        Me.MarketAnalysisView.LastWeek = Double.NaN
        Me.MarketAnalysisView.Location = New System.Drawing.Point(0, 0)
        Me.MarketAnalysisView.Margin = New System.Windows.Forms.Padding(0)
        Me.MarketAnalysisView.Name = "MarketAnalysisView"
        Me.MarketAnalysisView.NextMonth = Double.NaN
        Me.MarketAnalysisView.NextWeek = Double.NaN
        Me.MarketAnalysisView.Overall = Double.NaN
        Me.MarketAnalysisView.Probability = Double.NaN
        Me.MarketAnalysisView.Size = New System.Drawing.Size(322, 200)
        Me.MarketAnalysisView.TabIndex = 8
        Me.MarketAnalysisView.TabStop = False
        Me.MarketAnalysisView.Today = Double.NaN
        Me.MarketAnalysisView.Tomorrow = Double.NaN
        Me.MarketAnalysisView.Volatility = Double.NaN
        '
        'MarketData
        '
        Me.MarketData.AllowDrop = True
        Me.MarketData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MarketData.Location = New System.Drawing.Point(0, 0)
        Me.MarketData.Name = "MarketData"
        Me.MarketData.Size = New System.Drawing.Size(322, 259)
        Me.MarketData.TabIndex = 0
        Me.MarketData.TabStop = False
        '
        'MarketToolBar
        '
        Me.MarketToolBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblMarketIndex, Me.cbbIndexes, Me.btnLoadMarket})
        Me.MarketToolBar.Location = New System.Drawing.Point(0, 0)
        Me.MarketToolBar.Name = "MarketToolBar"
        Me.MarketToolBar.Size = New System.Drawing.Size(1016, 25)
        Me.MarketToolBar.TabIndex = 7
        Me.MarketToolBar.TabStop = True
        '
        'lblMarketIndex
        '
        Me.lblMarketIndex.Name = "lblMarketIndex"
        Me.lblMarketIndex.Size = New System.Drawing.Size(35, 22)
        Me.lblMarketIndex.Text = "Index"
        '
        'cbbIndexes
        '
        Me.cbbIndexes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbIndexes.Name = "cbbIndexes"
        Me.cbbIndexes.Size = New System.Drawing.Size(200, 25)
        '
        'btnLoadMarket
        '
        Me.btnLoadMarket.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnLoadMarket.Image = CType(resources.GetObject("btnLoadMarket.Image"), System.Drawing.Image)
        Me.btnLoadMarket.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLoadMarket.Name = "btnLoadMarket"
        Me.btnLoadMarket.Size = New System.Drawing.Size(23, 22)
        Me.btnLoadMarket.Text = "Refresh"
        '
        'ReportTab
        '
        Me.ReportTab.Controls.Add(Me.ReportSplitter)
        Me.ReportTab.Controls.Add(Me.ReportToolBar)
        Me.ReportTab.Controls.Add(Me.ReportPanel)
        Me.ReportTab.ImageIndex = 3
        Me.ReportTab.Location = New System.Drawing.Point(4, 23)
        Me.ReportTab.Name = "ReportTab"
        Me.ReportTab.Size = New System.Drawing.Size(1016, 488)
        Me.ReportTab.TabIndex = 3
        Me.ReportTab.Text = "Reports"
        Me.ReportTab.UseVisualStyleBackColor = True
        '
        'ReportSplitter
        '
        Me.ReportSplitter.BackColor = System.Drawing.SystemColors.Control
        Me.ReportSplitter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportSplitter.Location = New System.Drawing.Point(0, 25)
        Me.ReportSplitter.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportSplitter.Name = "ReportSplitter"
        '
        'ReportSplitter.Panel1
        '
        Me.ReportSplitter.Panel1.Controls.Add(Me.ReportListView)
        '
        'ReportSplitter.Panel2
        '
        Me.ReportSplitter.Panel2.Controls.Add(Me.ReportDataView)
        Me.ReportSplitter.Panel2.Controls.Add(Me.ReportTitle)
        Me.ReportSplitter.Size = New System.Drawing.Size(1016, 363)
        Me.ReportSplitter.SplitterDistance = 200
        Me.ReportSplitter.TabIndex = 0
        Me.ReportSplitter.TabStop = False
        '
        'ReportListView
        '
        Me.ReportListView.Alignment = System.Windows.Forms.ListViewAlignment.Left
        Me.ReportListView.AutoArrange = False
        Me.ReportListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportListView.FullRowSelect = True
        Me.ReportListView.GridLines = True
        Me.ReportListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ReportListView.HideSelection = False
        Me.ReportListView.Location = New System.Drawing.Point(0, 0)
        Me.ReportListView.MultiSelect = False
        Me.ReportListView.Name = "ReportListView"
        Me.ReportListView.Size = New System.Drawing.Size(200, 363)
        Me.ReportListView.SmallImageList = Me.iReports
        Me.ReportListView.TabIndex = 10
        Me.ReportListView.UseCompatibleStateImageBehavior = False
        Me.ReportListView.View = System.Windows.Forms.View.SmallIcon
        '
        'iReports
        '
        Me.iReports.ImageStream = CType(resources.GetObject("iReports.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iReports.TransparentColor = System.Drawing.Color.Transparent
        Me.iReports.Images.SetKeyName(0, "Favorites-icon.png")
        Me.iReports.Images.SetKeyName(1, "tag-sale-icon.png")
        Me.iReports.Images.SetKeyName(2, "Increase-icon.png")
        Me.iReports.Images.SetKeyName(3, "money.png")
        Me.iReports.Images.SetKeyName(4, "chart-down-color-icon.png")
        Me.iReports.Images.SetKeyName(5, "dollar-sign-icon.png")
        Me.iReports.Images.SetKeyName(6, "Office-Customer-Male-Light-icon.png")
        Me.iReports.Images.SetKeyName(7, "Stock-Banner-icon.png")
        Me.iReports.Images.SetKeyName(8, "Apps-clock-icon.png")
        Me.iReports.Images.SetKeyName(9, "Chart-Graph-Descending-icon (1).png")
        Me.iReports.Images.SetKeyName(10, "chart-stock-icon.png")
        Me.iReports.Images.SetKeyName(11, "emblem_money.png")
        '
        'ReportDataView
        '
        Me.ReportDataView.AllowDrop = True
        Me.ReportDataView.AllowUserToAddRows = False
        Me.ReportDataView.AllowUserToDeleteRows = False
        Me.ReportDataView.AllowUserToResizeColumns = False
        Me.ReportDataView.AllowUserToResizeRows = False
        Me.ReportDataView.AlternateColor = System.Drawing.Color.Transparent
        Me.ReportDataView.AutoCursorMode = ZalvaRo.Controls.ReportList.AutoCursor.None
        Me.ReportDataView.AutoSelectionMode = ZalvaRo.Controls.ReportList.AutoSelection.Index
        Me.ReportDataView.BackgroundColor = System.Drawing.Color.White
        Me.ReportDataView.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ReportDataView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.ReportDataView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportDataView.GridColor = System.Drawing.Color.Gainsboro
        Me.ReportDataView.HoverSelection = False
        Me.ReportDataView.IsReadOnly = False
        Me.ReportDataView.LinkColor = System.Drawing.Color.Blue
        Me.ReportDataView.Location = New System.Drawing.Point(0, 30)
        Me.ReportDataView.MultiSelect = False
        Me.ReportDataView.Name = "ReportDataView"
        Me.ReportDataView.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.ReportDataView.Selectable = True
        Me.ReportDataView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.ReportDataView.Size = New System.Drawing.Size(812, 333)
        Me.ReportDataView.Sortable = True
        Me.ReportDataView.TabIndex = 11
        '
        'ReportTitle
        '
        Me.ReportTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ReportTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.ReportTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReportTitle.Location = New System.Drawing.Point(0, 0)
        Me.ReportTitle.Name = "ReportTitle"
        Me.ReportTitle.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.ReportTitle.Size = New System.Drawing.Size(812, 30)
        Me.ReportTitle.TabIndex = 12
        Me.ReportTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ReportToolBar
        '
        Me.ReportToolBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblReportType, Me.cbbReportGroups, Me.ToolStripSeparator5, Me.btnLoadReport})
        Me.ReportToolBar.Location = New System.Drawing.Point(0, 0)
        Me.ReportToolBar.Name = "ReportToolBar"
        Me.ReportToolBar.Size = New System.Drawing.Size(1016, 25)
        Me.ReportToolBar.TabIndex = 9
        Me.ReportToolBar.TabStop = True
        '
        'lblReportType
        '
        Me.lblReportType.Name = "lblReportType"
        Me.lblReportType.Size = New System.Drawing.Size(33, 22)
        Me.lblReportType.Text = "Type"
        '
        'cbbReportGroups
        '
        Me.cbbReportGroups.AutoCompleteCustomSource.AddRange(New String() {"Stocks", "ETFs", "Mutual Funds", "Bonds"})
        Me.cbbReportGroups.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbReportGroups.Items.AddRange(New Object() {"Stocks", "ETFs", "Mutual Funds", "Bonds"})
        Me.cbbReportGroups.Name = "cbbReportGroups"
        Me.cbbReportGroups.Size = New System.Drawing.Size(150, 25)
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'btnLoadReport
        '
        Me.btnLoadReport.Image = CType(resources.GetObject("btnLoadReport.Image"), System.Drawing.Image)
        Me.btnLoadReport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLoadReport.Name = "btnLoadReport"
        Me.btnLoadReport.Size = New System.Drawing.Size(66, 22)
        Me.btnLoadReport.Text = "Refresh"
        '
        'ReportPanel
        '
        Me.ReportPanel.BackColor = System.Drawing.Color.White
        Me.ReportPanel.Controls.Add(Me.lblRiskInfo2)
        Me.ReportPanel.Controls.Add(Me.hdrRiskInfo2)
        Me.ReportPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ReportPanel.Location = New System.Drawing.Point(0, 388)
        Me.ReportPanel.Name = "ReportPanel"
        Me.ReportPanel.Padding = New System.Windows.Forms.Padding(10)
        Me.ReportPanel.Size = New System.Drawing.Size(1016, 100)
        Me.ReportPanel.TabIndex = 0
        '
        'lblRiskInfo2
        '
        Me.lblRiskInfo2.BackColor = System.Drawing.Color.White
        Me.lblRiskInfo2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRiskInfo2.Location = New System.Drawing.Point(10, 23)
        Me.lblRiskInfo2.Margin = New System.Windows.Forms.Padding(0)
        Me.lblRiskInfo2.Name = "lblRiskInfo2"
        Me.lblRiskInfo2.Padding = New System.Windows.Forms.Padding(5)
        Me.lblRiskInfo2.Size = New System.Drawing.Size(996, 67)
        Me.lblRiskInfo2.TabIndex = 0
        Me.lblRiskInfo2.Text = "None"
        '
        'hdrRiskInfo2
        '
        Me.hdrRiskInfo2.AutoSize = True
        Me.hdrRiskInfo2.BackColor = System.Drawing.Color.White
        Me.hdrRiskInfo2.Dock = System.Windows.Forms.DockStyle.Top
        Me.hdrRiskInfo2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.hdrRiskInfo2.ForeColor = System.Drawing.Color.Red
        Me.hdrRiskInfo2.Location = New System.Drawing.Point(10, 10)
        Me.hdrRiskInfo2.Name = "hdrRiskInfo2"
        Me.hdrRiskInfo2.Size = New System.Drawing.Size(105, 13)
        Me.hdrRiskInfo2.TabIndex = 0
        Me.hdrRiskInfo2.Text = "*** WARNING ***"
        '
        'iMainTab
        '
        Me.iMainTab.ImageStream = CType(resources.GetObject("iMainTab.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iMainTab.TransparentColor = System.Drawing.Color.Transparent
        Me.iMainTab.Images.SetKeyName(0, "1386205639_Zoom.png")
        Me.iMainTab.Images.SetKeyName(1, "1386206090_value3d.png")
        Me.iMainTab.Images.SetKeyName(2, "report (1).png")
        Me.iMainTab.Images.SetKeyName(3, "reports-stack-icon.png")
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1024, 564)
        Me.Controls.Add(Me.MainTab)
        Me.Controls.Add(Me.ToolBar)
        Me.Controls.Add(Me.MenuBar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuBar
        Me.Name = "Main"
        Me.MenuBar.ResumeLayout(False)
        Me.MenuBar.PerformLayout()
        Me.ToolBar.ResumeLayout(False)
        Me.ToolBar.PerformLayout()
        Me.MainSplitter.Panel1.ResumeLayout(False)
        Me.MainSplitter.Panel2.ResumeLayout(False)
        Me.MainSplitter.ResumeLayout(False)
        Me.SubSplitter.Panel1.ResumeLayout(False)
        Me.SubSplitter.Panel2.ResumeLayout(False)
        Me.SubSplitter.ResumeLayout(False)
        CType(Me.RatingView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainTab.ResumeLayout(False)
        Me.AnalyzeTab.ResumeLayout(False)
        Me.AnalyzeTab.PerformLayout()
        Me.ScreenerTab.ResumeLayout(False)
        Me.ScreenerPanel.ResumeLayout(False)
        Me.ScreenerPanel.PerformLayout()
        Me.MarketTab.ResumeLayout(False)
        Me.MarketTab.PerformLayout()
        Me.MarketSplitter.Panel1.ResumeLayout(False)
        Me.MarketSplitter.Panel2.ResumeLayout(False)
        Me.MarketSplitter.ResumeLayout(False)
        Me.MarketSubSplitter.Panel1.ResumeLayout(False)
        Me.MarketSubSplitter.Panel2.ResumeLayout(False)
        Me.MarketSubSplitter.ResumeLayout(False)
        CType(Me.MarketAnalysisView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MarketToolBar.ResumeLayout(False)
        Me.MarketToolBar.PerformLayout()
        Me.ReportTab.ResumeLayout(False)
        Me.ReportTab.PerformLayout()
        Me.ReportSplitter.Panel1.ResumeLayout(False)
        Me.ReportSplitter.Panel2.ResumeLayout(False)
        Me.ReportSplitter.ResumeLayout(False)
        CType(Me.ReportDataView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ReportToolBar.ResumeLayout(False)
        Me.ReportToolBar.PerformLayout()
        Me.ReportPanel.ResumeLayout(False)
        Me.ReportPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuBar As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolBar As System.Windows.Forms.ToolStrip
    Friend WithEvents mTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblSymbol As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtSymbol As ZalvaRo.Controls.AutoCompleteTextBoxTS
    Friend WithEvents btnAnalyze As System.Windows.Forms.ToolStripButton
    Friend WithEvents mOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctlChart As ZalvaRo.Controls.Chart
    Friend WithEvents MainSplitter As System.Windows.Forms.SplitContainer
    Friend WithEvents SubSplitter As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnLookup As System.Windows.Forms.ToolStripButton
    Friend WithEvents mLookup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RatingView As ZalvaRo.Reports.Rating
    Friend WithEvents mCharts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportView As ZalvaRo.Reports.ReportView
    Friend WithEvents btnSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents MainTab As System.Windows.Forms.TabControl
    Friend WithEvents AnalyzeTab As System.Windows.Forms.TabPage
    Friend WithEvents ScreenerTab As System.Windows.Forms.TabPage
    Friend WithEvents iMainTab As System.Windows.Forms.ImageList
    Friend WithEvents mSearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mSearchSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MarketTab As System.Windows.Forms.TabPage
    Friend WithEvents ReportTab As System.Windows.Forms.TabPage
    Friend WithEvents MarketSplitter As System.Windows.Forms.SplitContainer
    Friend WithEvents MarketToolBar As System.Windows.Forms.ToolStrip
    Friend WithEvents ReportSplitter As System.Windows.Forms.SplitContainer
    Friend WithEvents ReportToolBar As System.Windows.Forms.ToolStrip
    Friend WithEvents MarketSubSplitter As System.Windows.Forms.SplitContainer
    Friend WithEvents MarketAnalysisView As ZalvaRo.Reports.MartketAnalysis
    Friend WithEvents ctlMarketChart As ZalvaRo.Controls.Chart
    Friend WithEvents cbbIndexes As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents btnLoadMarket As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnLoadReport As System.Windows.Forms.ToolStripButton
    Friend WithEvents AnalyzeToolBar As System.Windows.Forms.ToolStrip
    Friend WithEvents mAnalyzer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mMarket As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InvestmentView As ZalvaRo.Controls.InvestmentView
    Friend WithEvents ScreenerPanel As System.Windows.Forms.Panel
    Friend WithEvents lblRiskInfo As System.Windows.Forms.Label
    Friend WithEvents hdrRiskInfo As System.Windows.Forms.Label
    Friend WithEvents ReportPanel As System.Windows.Forms.Panel
    Friend WithEvents lblRiskInfo2 As System.Windows.Forms.Label
    Friend WithEvents hdrRiskInfo2 As System.Windows.Forms.Label
    Friend WithEvents ReportDataView As ZalvaRo.Controls.ReportList
    Friend WithEvents ReportListView As System.Windows.Forms.ListView
    Friend WithEvents lblMarketIndex As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblReportType As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cbbReportGroups As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MarketData As ZalvaRo.Reports.Index
    Friend WithEvents iReports As System.Windows.Forms.ImageList
    Friend WithEvents ReportTitle As System.Windows.Forms.Label

End Class
