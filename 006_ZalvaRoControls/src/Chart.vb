' A Windows Forms user control that shows stock data as a vertical stack of chart views, with a
' title, margins, a pointer, a legend and a toolbar. Initialize first hands the three file paths
' to the layout database and the two dialogs, then registers every option and indicator type and
' picks the starting period and span entries. SetData, ClearData and Reset flag the data as new
' and invalidate ChartArea, while Redraw only invalidates. LoadFromFile should follow Initialize,
' since it reads the layout from the path set there. The toolbar items and two menu entries can be
' moved into a host form's own toolbar and menu.
Imports ZalvaRo.Data
Imports ZalvaRo.Objects

Partial Public Class Chart
    Inherits System.Windows.Forms.UserControl

#Region " Member Variables "

#Region " > General Properties "

    Private m_sTitle As String = String.Empty
    ''' <summary>
    ''' Default title font, bold 11 pt Arial; the TitleFont setter replaces it without disposing
    ''' this instance.
    ''' </summary>
    Private m_fTitleFont As Font = New Font("Arial", 11.0F, FontStyle.Bold)
    Private m_cTitleColor As Color = Color.Black
    Private m_clrPointer As Color = Color.Black
    Private m_bShowPointer As Boolean = True
    Private m_bShowLegend As Boolean = True
    Private m_nLeftMargin As Integer = 10
    Private m_nRightMargin As Integer = 10
    Private m_nTopMargin As Integer = 10
    Private m_nBottomMargin As Integer = 10
    Private m_cBackgroundColor As Color = Color.White
    Private m_nMaxYears As Integer = 1
    Private m_bLoadLayout As Boolean = True
    Private m_bShowToolbar As Boolean = True

#End Region

#Region " > Resizing Variables "

    ''' <summary>
    ''' Working state for resizing the chart views; oCharts keeps the views in the order AddChart
    ''' received them.
    ''' </summary>
    Private oChartRect As RectangleF = New RectangleF
    Private oCharts As List(Of ChartView) = New List(Of ChartView)

    Private m_bIsSizing As Boolean = False
    Private m_bIsGrowing As Boolean = True
    ''' <summary>
    ''' Both start at -1, which is not a valid index into oCharts or a valid pixel row.
    ''' </summary>
    Private m_nSizingChart As Integer = -1
    Private m_nSizingYPos As Integer = -1

#End Region

#Region " > Selection Variables "

    ''' <summary>
    ''' NaN stands for no position yet; NaN is unequal to every value, itself included, so these
    ''' must be tested with Double.IsNaN rather than with =.
    ''' </summary>
    Private m_nSelectionPos As Double = Double.NaN
    Private m_nHorizontalSelectionPos As Double = Double.NaN
    Private m_nHoverSelectionPos As Double = Double.NaN
    Private m_nLastHoverSelectionPos As Double = Double.NaN

#End Region

#Region " > Initialization Variables "

    ''' <summary>
    ''' Both dialogs start with an empty path; Initialize or the *FilePath properties set the real
    ''' one before anything is loaded.
    ''' </summary>
    Private oOptionsDlg As OptionsDialog = New OptionsDialog("")
    Private oIndicatorsDlg As ChartIndicatorsDialog = New ChartIndicatorsDialog("")
    Private oDatabase As Database = New Database
    ''' <summary>
    ''' Starts as an empty StockData so the control never holds Nothing before SetData is called.
    ''' </summary>
    Private oStockData As StockData = New StockData

    Private oToolbarItems As List(Of ToolStripItem) = New List(Of ToolStripItem)

    Private m_bIsLayoutLoaded As Boolean = False
    Private m_bInitialized As Boolean = False
    ''' <summary>
    ''' Set True by Reset together with an invalidate; starting True makes a new control look the
    ''' same as one that was just reset.
    ''' </summary>
    Private m_bResetData As Boolean = True
    ''' <summary>
    ''' External toolbar; stays Nothing until SetToolbar or ToolBarCtrl assigns one.
    ''' </summary>
    Private m_oToolStrip As ToolStrip

#End Region

#End Region

#Region " Properties "

    '   General
    Public Property Title() As String
        Get
            Return m_sTitle
        End Get
        Set(ByVal Value As String)
            m_sTitle = Value
        End Set
    End Property
    Public Property TitleFont() As Font
        Get
            Return m_fTitleFont
        End Get
        Set(ByVal Value As Font)
            m_fTitleFont = Value
        End Set
    End Property
    Public Property TitleColor() As Color
        Get
            Return m_cTitleColor
        End Get
        Set(ByVal Value As Color)
            m_cTitleColor = Value
        End Set
    End Property
    Public Property LeftMargin() As Integer
        Get
            Return m_nLeftMargin
        End Get
        Set(ByVal Value As Integer)
            m_nLeftMargin = Value
        End Set
    End Property
    Public Property RightMargin() As Integer
        Get
            Return m_nRightMargin
        End Get
        Set(ByVal Value As Integer)
            m_nRightMargin = Value
        End Set
    End Property
    Public Property TopMargin() As Integer
        Get
            Return m_nTopMargin
        End Get
        Set(ByVal Value As Integer)
            m_nTopMargin = Value
        End Set
    End Property
    Public Property BottomMargin() As Integer
        Get
            Return m_nBottomMargin
        End Get
        Set(ByVal Value As Integer)
            m_nBottomMargin = Value
        End Set
    End Property
    Public Property BackgroundColor() As Color
        Get
            Return m_cBackgroundColor
        End Get
        Set(ByVal Value As Color)
            m_cBackgroundColor = Value
        End Set
    End Property
    Public Property PointerColor() As Color
        Get
            Return m_clrPointer
        End Get
        Set(ByVal Value As Color)
            m_clrPointer = Value
        End Set
    End Property
    Public Property ShowPointer() As Boolean
        Get
            Return m_bShowPointer
        End Get
        Set(ByVal Value As Boolean)
            m_bShowPointer = Value
        End Set
    End Property
    Public Property ShowLegend() As Boolean
        Get
            Return m_bShowLegend
        End Get
        Set(ByVal Value As Boolean)
            m_bShowLegend = Value
        End Set
    End Property
    Public Property MaxYears() As Integer
        Get
            Return m_nMaxYears
        End Get
        Set(ByVal Value As Integer)
            m_nMaxYears = Value
        End Set
    End Property
    Public Property LoadLayout() As Boolean
        Get
            Return m_bLoadLayout
        End Get
        Set(ByVal Value As Boolean)
            m_bLoadLayout = Value
        End Set
    End Property
    ''' <summary>
    ''' No local copy is kept: the path lives only in oDatabase, so setting it here is the same as
    ''' setting it on the database.
    ''' </summary>
    Public Property LayoutFilePath() As String
        Get
            Return oDatabase.FilePath
        End Get
        Set(ByVal Value As String)
            oDatabase.FilePath = Value
        End Set
    End Property
    Public Property SettingsFilePath() As String
        Get
            Return oOptionsDlg.FilePath
        End Get
        Set(ByVal Value As String)
            oOptionsDlg.FilePath = Value
        End Set
    End Property
    Public Property IndicatorSettingsFilePath() As String
        Get
            Return oIndicatorsDlg.FilePath
        End Get
        Set(ByVal Value As String)
            oIndicatorsDlg.FilePath = Value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other setters, this one acts at once by showing or hiding the built-in toolbar.
    ''' </summary>
    Public Property ShowToolbar() As Boolean
        Get
            Return m_bShowToolbar
        End Get
        Set(ByVal Value As Boolean)
            m_bShowToolbar = Value
            ToggleToolbar(m_bShowToolbar)
        End Set
    End Property
    ''' <summary>
    ''' The setter only stores the strip and clears the flag; it neither moves the toolbar items nor
    ''' hides the built-in toolbar, both of which SetToolbar does.
    ''' </summary>
    Public Property ToolBarCtrl() As ToolStrip
        Get
            Return m_oToolStrip
        End Get
        Set(ByVal Value As ToolStrip)
            m_oToolStrip = Value

            '   Force the Chart control to use an external toolbar
            ' m_bShowToolbar is a private variable and therefore no Redraw
            m_bShowToolbar = False
        End Set
    End Property
    ''' <summary>
    ''' Gives direct access to the designer's built-in ToolBar, unlike ToolBarCtrl, which holds the
    ''' external strip.
    ''' </summary>
    Public Property MyToolBar() As ToolStrip
        Get
            Return ToolBar
        End Get
        Set(ByVal Value As ToolStrip)
            ToolBar = Value
        End Set
    End Property
#End Region

#Region " Methods "

#Region " Main Methods "

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add initialization code after InitializeComponent() call.

        '   Set Background with Transparancy
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        ' WinForms throws if BackColor is set to Transparent before SupportsTransparentBackColor
        ' is enabled, so the SetStyle call must come first.
        Me.BackColor = System.Drawing.Color.Transparent

    End Sub

    Public Sub Initialize( _
            Optional ByVal sLayoutPath As String = "", _
            Optional ByVal sSettingsPath As String = "", _
            Optional ByVal sIndicatorPath As String = "" _
        )

        ' Each path goes through its property, so an empty argument clears any path set before.
        LayoutFilePath = sLayoutPath
        SettingsFilePath = sSettingsPath
        IndicatorSettingsFilePath = sIndicatorPath

        '   Settings (group)       
        oOptionsDlg.AddGroup("Charts")

        '   General (sub-group)
        oOptionsDlg.AddSubGroup("General", True, -1)
        ' Period 17 and Span 0 are item indexes in the period and span combo boxes, and match the
        ' fallbacks used further down.
        oOptionsDlg.AddSetting("Period", OptionList.SettingType.Integer, 17, False, False, Nothing, -1, -1)
        oOptionsDlg.AddSetting("Span", OptionList.SettingType.Integer, 0, False, False, Nothing, -1, -1)
        ' The defaults come from the current fields, so colours and flags set through the
        ' properties before Initialize become the option defaults.
        oOptionsDlg.AddSetting("Background Color", OptionList.SettingType.Color, m_cBackgroundColor, True, True, Nothing, -1, -1)
        oOptionsDlg.AddSetting("Title Color", OptionList.SettingType.Color, m_cTitleColor, True, True, Nothing, -1, -1)
        '   General Views (sub-group)
        oOptionsDlg.AddSubGroup("Views", True, -1)
        ' This overload takes an extra string after the display name, which keeps this entry apart
        ' from the General "Background Color" entry of the same name.
        oOptionsDlg.AddSetting("Background Color", "View_BackgroundColor", OptionList.SettingType.Color, m_cBackgroundColor, True, True, Nothing, -1, -1)
        '   Specific Views (sub-group)
        oOptionsDlg.AddSubGroup("X-Axis", True, -1)
        oOptionsDlg.AddSetting("Color", "XAxis_Color", OptionList.SettingType.Color, Color.Silver, True, True, Nothing, -1, -1)
        oOptionsDlg.AddSetting("Text Color", "XAxis_TextColor", OptionList.SettingType.Color, Color.Black, True, True, Nothing, -1, -1)
        oOptionsDlg.AddSetting("Grid Line Color", "XAxis_GridLineColor", OptionList.SettingType.Color, Color.Gainsboro, True, True, Nothing, -1, -1)
        oOptionsDlg.AddSetting("Grid Line Color 2", "XAxis_GridLineColor2", OptionList.SettingType.Color, Color.WhiteSmoke, True, True, Nothing, -1, -1)

        '   Specific Views (sub-group)
        oOptionsDlg.AddSubGroup("Y-Axis", True, -1)
        oOptionsDlg.AddSetting("Color", "YAxis_Color", OptionList.SettingType.Color, Color.Silver, True, True, Nothing, -1, -1)
        oOptionsDlg.AddSetting("Text Color", "YAxis_TextColor", OptionList.SettingType.Color, Color.Black, True, True, Nothing, -1, -1)
        oOptionsDlg.AddSetting("Grid Line Color", "YAxis_GridLineColor", OptionList.SettingType.Color, Color.Gainsboro, True, True, Nothing, -1, -1)
        oOptionsDlg.AddSetting("Grid Line Color 2", "YAxis_GridLineColor2", OptionList.SettingType.Color, Color.WhiteSmoke, True, True, Nothing, -1, -1)

        '   Legend (sub-group)
        oOptionsDlg.AddSubGroup("Legend", True, -1)
        oOptionsDlg.AddSetting("Text Color", "Legend_TextColor", OptionList.SettingType.Color, Color.Black, True, True, Nothing, -1, -1)
        oOptionsDlg.AddSetting("Visible", "Legend_Visible", OptionList.SettingType.YesNo, m_bShowLegend, True, True, Nothing, -1, -1)

        '   Pointer (sub-group)
        oOptionsDlg.AddSubGroup("Pointer", True, -1)
        oOptionsDlg.AddSetting("Color", "Pointer_Color", OptionList.SettingType.Color, m_clrPointer, True, True, Nothing, -1, -1)
        oOptionsDlg.AddSetting("Visible", "Pointer_Visible", OptionList.SettingType.YesNo, m_bShowPointer, True, True, Nothing, -1, -1)

        '   Initialize Indicators Dialog
        Dim oIndicator As Indicator = New Indicator
        For Each nIndicatorType As Indicator.IndicatorType In [Enum].GetValues(GetType(Indicator.IndicatorType))
            ' None is a value of the enum but not a real indicator, so it gets no entry in the
            ' dialog.
            If Not nIndicatorType = Indicator.IndicatorType.None Then
                oIndicator.Type = nIndicatorType
                oIndicatorsDlg.AddIndicator(oIndicator.Title, nIndicatorType)
            End If
        Next

        ' The values are read back after registration, so a value loaded from the settings file
        ' overrides the 17 and 0 defaults.
        Dim nPeriod As Integer = CInt(Me.oOptionsDlg.GetSettingValue("Period"))
        Dim nSpan As Integer = CInt(Me.oOptionsDlg.GetSettingValue("Span"))

        '   Load default period
        If Me.cbbPeriod.Items.Count > 0 Then
            ' A stored value is used only if it is a valid index. With 20 items, 5 selects item 5,
            ' while 25 or -1 falls back to 17, which needs at least 18 items.
            If Me.cbbPeriod.Items.Count > nPeriod AndAlso nPeriod >= 0 Then
                Me.cbbPeriod.SelectedIndex = nPeriod
            Else
                Me.cbbPeriod.SelectedIndex = 17
            End If
        End If
        '   Load default span
        If Me.cbbSpan.Items.Count > 0 Then
            ' Same check as for period; the fallback 0 is always valid here because the list is
            ' known to be non-empty.
            If Me.cbbSpan.Items.Count > nSpan AndAlso nSpan >= 0 Then
                Me.cbbSpan.SelectedIndex = nSpan
            Else
                Me.cbbSpan.SelectedIndex = 0
            End If
        End If

    End Sub

    Public Sub SetToolbar(ByRef oToolStrip As ToolStrip)
        m_oToolStrip = oToolStrip

        '   Force the Chart control to use an external toolbar
        ' m_bShowToolbar is a private variable and therefore no Redraw
        m_bShowToolbar = False

        ' With Nothing, no items move and the built-in toolbar is only hidden.
        If Not IsNothing(m_oToolStrip) Then
            ' Each item is taken out of this toolbar before it joins the other one (Mono's Add
            ' leaves it in both), so index 0 is always the next item left to move. A For Each
            ' over the same collection would fail as it shrinks.
            While Me.ToolBar.Items.Count > 0
                ' Each item is taken out of the built-in strip before it is added to the other
                ' one, so index 0 is always the next item to move, and a For Each over a shrinking
                ' list would fail.
                Dim oItem As ToolStripItem = Me.ToolBar.Items(0)
                Me.ToolBar.Items.RemoveAt(0)
                m_oToolStrip.Items.Add(oItem)
            End While
        End If

        ' m_bShowToolbar is False by now, so this hides the built-in toolbar, which is empty once
        ' its items have moved.
        ToggleToolbar(m_bShowToolbar)
    End Sub
    Public Sub SetMenu(ByRef oMenu As ToolStripMenuItem, Optional ByVal nIndex As Integer = -1)
        If Not IsNothing(oMenu) Then
            ' A menu item with no drop-down gets one that opens to the right before any entries
            ' are added.
            If IsNothing(oMenu.DropDownItems) Then
                oMenu.DropDown = New ToolStripDropDown
                oMenu.DropDownDirection = ToolStripDropDownDirection.Right
            End If

            Dim nItemCount As Integer = oMenu.DropDownItems.Count

            ' With nIndex -1 the entries are appended, so a separator sets them apart from any
            ' existing items. With nIndex 0 or more, the separator comes after them instead.
            If nItemCount > 0 And nIndex = -1 Then
                BuildMenu(oMenu, New System.Windows.Forms.ToolStripSeparator, nIndex)
            End If

            Dim oNewMenuItem As ToolStripMenuItem

            oNewMenuItem = New ToolStripMenuItem
            ' Text, tooltip and image are copied from the context-menu entry, and the click goes
            ' to the same handler, so both menus look and act alike.
            oNewMenuItem.Text = ctmPopup.Items("mIndicators").Text
            oNewMenuItem.ToolTipText = ctmPopup.Items("mIndicators").ToolTipText
            oNewMenuItem.Image = ctmPopup.Items("mIndicators").Image
            AddHandler oNewMenuItem.Click, AddressOf mIndicators_Click
            BuildMenu(oMenu, oNewMenuItem, nIndex)

            BuildMenu(oMenu, New System.Windows.Forms.ToolStripSeparator, nIndex)

            oNewMenuItem = New ToolStripMenuItem
            oNewMenuItem.Text = ctmPopup.Items("mSettings").Text
            oNewMenuItem.ToolTipText = ctmPopup.Items("mSettings").ToolTipText
            oNewMenuItem.Image = ctmPopup.Items("mSettings").Image
            AddHandler oNewMenuItem.Click, AddressOf mSettings_Click
            BuildMenu(oMenu, oNewMenuItem, nIndex)

            If nItemCount > 0 And nIndex >= 0 Then
                BuildMenu(oMenu, New System.Windows.Forms.ToolStripSeparator, nIndex)
            End If
        End If
    End Sub

    Public Sub ToggleToolbar(Optional ByVal bShow As Boolean = True)
        ' Enabled and Visible are set together so a hidden toolbar cannot take keyboard shortcuts
        ' either.
        Me.ToolBar.Enabled = bShow
        Me.ToolBar.Visible = bShow
    End Sub
    Public Sub SetData(ByVal oData As StockData)
        oStockData = oData
        Reset()
    End Sub
    ''' <summary>
    ''' Uses a new empty StockData rather than Nothing, keeping the rule that oStockData is never
    ''' Nothing.
    ''' </summary>
    Public Sub ClearData()
        oStockData = New StockData
        Reset()
    End Sub
    Public Sub Redraw()
        ' Repaints without flagging the data as new; use Reset when the data itself has changed.
        ChartArea.Invalidate()
    End Sub

    Public Sub Reset()
        m_bResetData = True
        ChartArea.Invalidate()
    End Sub

    Public Sub Clear()
        ' Only the local view list is emptied; the ratios already passed to oIndicatorsDlg by
        ' AddChart are left in place.
        oCharts.Clear()
        Redraw()
    End Sub

    Public Sub AddChart(ByVal oChart As ChartView)
        ' The view is given this control as its parent before it is listed, and its ratio goes to
        ' the indicators dialog in the same order as oCharts.
        oChart.Parent = Me
        oCharts.Add(oChart)
        oIndicatorsDlg.AddChart(oChart.Ratio)
    End Sub
    ''' <summary>
    ''' Returns True when the indicators dialog loads, even if the layout database could not be
    ''' opened; in that case the dialog gets a chart count of 0.
    ''' </summary>
    Public Function LoadFromFile() As Boolean
        Dim bSuccess As Boolean = False
        Dim nChartCount As Integer = 0
        If Not oDatabase.IsOpen Then
            oDatabase.Load()
        End If
        If oDatabase.IsOpen Then
            nChartCount = oDatabase.RowCount
        End If

        If oIndicatorsDlg.LoadData(nChartCount) Then
            ' Stored heights are copied only when the row count equals the dialog's chart count.
            ' With 3 rows and 3 charts, row i's Height goes to chart i; with 3 rows and 2 charts,
            ' none are copied.
            If oDatabase.IsOpen AndAlso oDatabase.RowCount = oIndicatorsDlg.ChartCount Then
                For nIndex As Integer = 0 To oDatabase.RowCount - 1
                    ' The database "Height" value is passed to SetChartWidth as the size for that
                    ' chart.
                    oIndicatorsDlg.SetChartWidth(nIndex, CDbl(oDatabase.Table.GetValue(nIndex, "Height")))
                Next
            End If

            ' Indicators are loaded only after the sizes are in place, and only when LoadData
            ' succeeds.
            LoadIndicators()

            bSuccess = True
        End If

        Return bSuccess
    End Function


#End Region

#End Region

End Class
