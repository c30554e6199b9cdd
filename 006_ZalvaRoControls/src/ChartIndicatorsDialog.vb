' Provides a dialog for assigning price indicators to one or more charts, one tab per chart, with
' the indicators listed in a ReportList on each tab. Callers fill the indicator list with
' AddIndicator, add tabs with AddChart or LoadData, and show the dialog with Open. Pressing OK
' runs Save, which writes every row of every tab into oDatabase's table. LoadData reads that table
' back, creating tabs before it adds rows. The tab order defines each row's ChartIndex, so
' reordering tabs by drag and drop changes which chart an indicator belongs to on the next Save.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Imports ZalvaRo.Data
Imports ZalvaRo.Objects
Imports ZalvaRo.System32

Public Class ChartIndicatorsDialog
    Inherits Form

    ''' <summary>
    ''' Holds the persisted table; its column order, set in the constructor, must match the
    ''' positional reads and writes in Save and LoadData.
    ''' </summary>
    Private oDatabase As New Database
    Private m_sFilePath As String
    ''' <summary>
    ''' Remembers the last selected tab (set in TabCtrl_SelectedIndexChanged) so that Open can
    ''' reselect it when the dialog is shown again.
    ''' </summary>
    Private m_nTabIndex As Integer = 0

    ''' <summary>
    ''' Lookup lists shared by the combo-box cells of every row: indicator names from AddIndicator,
    ''' line types and widths from the constructor.
    ''' </summary>
    Private m_oIndicators As New List(Of ListItem)
    Private m_oTypes As New List(Of ListItem)
    Private m_oWidths As New List(Of ListItem)

#Region "Properties"

    Public Property Title() As String
        Get
            Return Text
        End Get
        Set(ByVal value As String)
            Text = value
        End Set
    End Property

    Public Property FilePath() As String
        Get
            Return oDatabase.FilePath
        End Get
        Set(ByVal value As String)
            oDatabase.FilePath = value
        End Set
    End Property

    Public ReadOnly Property ChartCount() As Integer
        Get
            Return TabCtrl.TabCount
        End Get
    End Property

    ''' <summary>
    ''' Out-of-range indexes and tabs without a ReportList both count as 0 rows rather than raising
    ''' an error.
    ''' </summary>
    Public ReadOnly Property IndicatorCount(ByVal nChartIndex As Integer) As Integer
        Get
            If nChartIndex >= 0 And nChartIndex < ChartCount Then

                Dim oControl As ReportList = CType(TabCtrl.TabPages(nChartIndex).Controls("ReportList"), ReportList)
                If Not IsNothing(oControl) Then
                    Return oControl.Rows.Count
                Else
                    Return 0
                End If

            End If
            Return 0
        End Get
    End Property

#End Region ' Properties

#Region "Constructor(s)/Destructor(s)"

    ''' <summary>
    ''' An empty or omitted path leaves oDatabase's own FilePath untouched; FilePath can still be
    ''' set later through the property.
    ''' </summary>
    Public Sub New(Optional ByVal sFilePath As String = "")

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        ClearAll()

        ' Every tab uses ImageIndex 0, so a single image is enough.
        TabCtrl.ImageList = New ImageList
        TabCtrl.ImageList.Images.Add(My.Resources.ChartImage)

        If Not String.IsNullOrEmpty(sFilePath) Then
            oDatabase.FilePath = sFilePath
        End If

        ' Column order defines the positions used by Save (values 0..7) and LoadData (GetValue
        ' 0..6); Code is always written empty.
        oDatabase.Table.AddColumn("ChartIndex", GetType(System.Int32))
        oDatabase.Table.AddColumn("Indicator", GetType(System.Int32))
        oDatabase.Table.AddColumn("Type", GetType(System.Int32))
        oDatabase.Table.AddColumn("Color1", GetType(System.Int32))
        oDatabase.Table.AddColumn("Color2", GetType(System.Int32))
        oDatabase.Table.AddColumn("Width", GetType(System.Int32))
        oDatabase.Table.AddColumn("Parameters", GetType(System.String))
        oDatabase.Table.AddColumn("Code", GetType(System.String))

        m_oTypes.Add(New ListItem("Line", Chart.LineType.Line))
        m_oTypes.Add(New ListItem("Bar", Chart.LineType.Bar))
        m_oTypes.Add(New ListItem("High/Low", Chart.LineType.HighLow))
        m_oTypes.Add(New ListItem("Candlestick", Chart.LineType.Candlestick))

        ' The width value is stored as is, so a width of 0 is shown as "None".
        m_oWidths.Add(New ListItem("Thin", 1))
        m_oWidths.Add(New ListItem("Medium", 3))
        m_oWidths.Add(New ListItem("Thick", 5))
        m_oWidths.Add(New ListItem("None", 0))

    End Sub

#End Region ' Constructor(s)/Destructor(s)

#Region "Public Method(s)"

    ''' <summary>
    ''' Builds a tab holding a ReportList named "ReportList", the key every other method uses to
    ''' find it. The tab label comes from the tab count at creation, e.g. with two tabs the new one
    ''' is "Chart 3" named "Chart_3"; labels are not renumbered when tabs are removed or reordered.
    ''' nWidth is stored in the tab's Tag as a Double. Returns the new tab's index.
    ''' </summary>
    Public Function AddChart(ByVal nWidth As Double) As Integer

        Dim oPage As New TabPage()

        'Create new ReportList in new TabPage
        Dim nChartNumber As Integer = TabCtrl.TabPages.Count + 1
        Dim oControl As New ReportList

        oControl.Name = "ReportList"

        oControl.BorderStyle = Windows.Forms.BorderStyle.None
        oControl.Dock = System.Windows.Forms.DockStyle.Fill

        oControl.AutoCursorMode = ReportList.AutoCursor.Last

        oControl.Sortable = False
        oControl.Selectable = False

        oControl.AddColumn("Indicator", ReportList.ColumnType.ComboBox, GetType(Int32), 25, True, Nothing)
        oControl.AddColumn("Type", ReportList.ColumnType.ComboBox, GetType(Int32), 15, True, Nothing)
        oControl.AddColumn("Color 1", ReportList.ColumnType.ColorPicker, GetType(Color), 20, True, Nothing)
        oControl.AddColumn("Color 2", ReportList.ColumnType.ColorPicker, GetType(Color), 20, True, Nothing)
        oControl.AddColumn("Width", ReportList.ColumnType.ComboBox, GetType(Int32), 10, True, Nothing)
        oControl.AddColumn("Parameters", ReportList.ColumnType.Parameter, GetType(Object), 10, True, Nothing)

        ' Changing the indicator combo in any row resets that row through
        ' ReportList_OnDropDownSelectedIndexChanged.
        AddHandler oControl.OnDropDownSelectedIndexChanged, AddressOf ReportList_OnDropDownSelectedIndexChanged

        oPage.ImageIndex = 0
        oPage.Text = "Chart " & nChartNumber.ToString
        oPage.Name = oPage.Text.Replace(" ", "_")
        oPage.Tag = nWidth
        oPage.Controls.Add(oControl)

        TabCtrl.TabPages.Add(oPage)

        ' The control is fetched again from the added page and initialised only once it sits
        ' inside the tab control.
        oControl = CType(TabCtrl.TabPages(TabCtrl.TabPages.Count - 1).Controls("ReportList"), ReportList)
        If Not IsNothing(oControl) Then
            oControl.Initialize()
        End If

        Return TabCtrl.TabPages.Count - 1

    End Function

    ''' <summary>
    ''' Indexes outside 0..ChartCount-1 are ignored silently.
    ''' </summary>
    Public Sub SetChartWidth(ByVal nChartIndex As Integer, ByVal nWidth As Double)
        If nChartIndex >= 0 And nChartIndex < ChartCount Then
            TabCtrl.TabPages(nChartIndex).Tag = nWidth
        End If
    End Sub

    ''' <summary>
    ''' Returns 0 for an index with no tab.
    ''' </summary>
    Public Function GetChartWidth(ByVal nChartIndex As Integer) As Double
        If nChartIndex >= 0 And nChartIndex < ChartCount Then
            Return CType(TabCtrl.TabPages(nChartIndex).Tag, Double)
        End If
        Return 0
    End Function

    Public Function AddIndicator(ByVal sName As String, ByVal oValue As Object) As Integer
        m_oIndicators.Add(New ListItem(sName, CInt(oValue)))
    End Function

    ''' <summary>
    ''' nChartIndex must be an existing tab index, because it is used without a range check. A value
    ''' of -1 for the indicator or type, or a negative width, leaves that combo cell with no value.
    ''' Returns the ReportList row index, or -1 when the tab has no ReportList.
    ''' </summary>
    Public Function AddItem(ByVal nChartIndex As Integer, ByVal oIndicator As Chart.Indicator.IndicatorType, ByVal oType As Chart.LineType, _
                            ByVal cColor As Color, ByVal cColor2 As Color, ByVal nWidth As Integer, _
                            ByVal oParams As ParameterList) As Integer
        Dim nResult As Integer = -1
        Dim oControl As ReportList = CType(TabCtrl.TabPages(nChartIndex).Controls("ReportList"), ReportList)
        If Not IsNothing(oControl) Then

            Dim oBox1 As New ReportList.ComboBoxItem(Nothing, Nothing)
            If oIndicator <> -1 Then
                oBox1.Value = CInt(oIndicator)
            End If
            oBox1.List = m_oIndicators

            Dim oBox2 As New ReportList.ComboBoxItem(Nothing, Nothing)
            If oType <> -1 Then
                oBox2.Value = CInt(oType)
            End If
            oBox2.List = m_oTypes

            Dim oBox3 As New ReportList.ComboBoxItem(Nothing, Nothing)
            If nWidth >= 0 Then
                oBox3.Value = nWidth
            End If
            oBox3.List = m_oWidths

            nResult = oControl.AddRow(oBox1, oBox2, cColor, cColor2, oBox3, oParams)

            ' Adding a row can change which row is selected, so the Remove button state is
            ' recomputed.
            UpdateButtons()

        End If
        Return nResult
    End Function

    ''' <summary>
    ''' Rewrites every cell of an existing row, then repaints it. Like AddItem, this needs a valid
    ''' tab index and returns -1 when the tab has no ReportList.
    ''' </summary>
    Public Function EditItem(ByVal nChartIndex As Integer, ByVal nRowIndex As Integer, ByVal oIndicator As Chart.Indicator.IndicatorType, ByVal oType As Chart.LineType, _
                             ByVal cColor As Color, ByVal cColor2 As Color, ByVal nWidth As Integer, _
                             ByVal oParams As ParameterList) As Integer
        Dim nResult As Integer = -1
        Dim oControl As ReportList = CType(TabCtrl.TabPages(nChartIndex).Controls("ReportList"), ReportList)
        If Not IsNothing(oControl) Then

            nResult = oControl.EditRow(nRowIndex, oIndicator, oType, cColor, cColor2, nWidth, oParams)
            oControl.Refresh()

        End If
        Return nResult
    End Function

    ''' <summary>
    ''' Returns Nothing for a bad chart index or a missing ReportList; the row and column are passed
    ''' to GetRowValue unchecked.
    ''' </summary>
    Public Function GetItemValue(ByVal nChartIndex As Integer, ByVal nRowIndex As Integer, ByVal nColumnIndex As Integer) As Object

        Dim oResult As Object = Nothing

        If nChartIndex >= 0 And nChartIndex < ChartCount Then

            Dim oControl As ReportList = CType(TabCtrl.TabPages(nChartIndex).Controls("ReportList"), ReportList)
            If Not IsNothing(oControl) Then
                oResult = oControl.GetRowValue(nRowIndex, nColumnIndex)
            End If

        End If

        Return oResult

    End Function

    Public Function GetItemValue(ByVal nChartIndex As Integer, ByVal nRowIndex As Integer, ByVal sColumn As String) As Object

        Dim oResult As Object = Nothing

        If nChartIndex >= 0 And nChartIndex < ChartCount Then

            Dim oControl As ReportList = CType(TabCtrl.TabPages(nChartIndex).Controls("ReportList"), ReportList)
            If Not IsNothing(oControl) Then
                oResult = oControl.GetRowValue(nRowIndex, sColumn)
            End If

        End If

        Return oResult

    End Function

    ''' <summary>
    ''' Removes the row selected on the given tab; the result comes from
    ''' ReportList.RemoveSelectedItem, or -1 when there is no list.
    ''' </summary>
    Public Function RemoveSelectedItem(ByVal nChartIndex As Integer) As Integer
        Dim nResult As Integer = -1
        Dim oControl As ReportList = CType(TabCtrl.TabPages(nChartIndex).Controls("ReportList"), ReportList)
        If Not IsNothing(oControl) Then
            nResult = oControl.RemoveSelectedItem()
            UpdateButtons()
        End If
        Return nResult
    End Function

    ''' <summary>
    ''' Rebuilds the table from scratch, so rows removed in the dialog vanish from the file. The tab
    ''' position becomes ChartIndex, e.g. an indicator on the second tab is saved with 0-based index
    ''' 1. Colours are stored as integers via ColorTranslatorEx, and parameters as their GetString
    ''' text. Returns the result of oDatabase.Save.
    ''' </summary>
    Public Function Save() As Boolean

        oDatabase.Table.ClearRows()

        Dim nChartNum As Integer = 0
        For Each oPage As TabPage In TabCtrl.TabPages
            Dim oControl As ReportList = CType(oPage.Controls("ReportList"), ReportList)
            ' A tab without a ReportList adds no rows but still uses up a chart number, keeping
            ' later indexes aligned with tab positions.
            If Not IsNothing(oControl) Then
                For nRow As Integer = 0 To oControl.Rows.Count - 1
                    Dim oRow As New List(Of Object)
                    oRow.Add(nChartNum)
                    oRow.Add(oControl.GetRowValue(nRow, 0))
                    oRow.Add(oControl.GetRowValue(nRow, 1))
                    oRow.Add(ColorTranslatorEx.ToInt(CType(oControl.GetRowValue(nRow, 2), Color)))
                    oRow.Add(ColorTranslatorEx.ToInt(CType(oControl.GetRowValue(nRow, 3), Color)))
                    oRow.Add(oControl.GetRowValue(nRow, 4))
                    oRow.Add(CType(oControl.GetRowValue(nRow, 5), ParameterList).GetString)
                    oRow.Add("")
                    oDatabase.Table.AddRow(oRow)
                Next
            End If
            nChartNum = nChartNum + 1
        Next

        Return oDatabase.Save()

    End Function

    ''' <summary>
    ''' Returns False without touching the tabs when oDatabase.Load fails. With nCount &gt; 0,
    ''' exactly nCount tabs are made; otherwise tabs are made from the rows' ChartIndex values, and
    ''' an empty table leaves no tabs. New tabs get width 0 and ResetChartWidths is not called, so
    ''' widths must be set with SetChartWidth afterwards.
    ''' </summary>
    Public Function LoadData(Optional ByVal nCount As Integer = 0) As Boolean

        Dim bResult As Boolean = False

        If oDatabase.Load Then

            ' Clear keeps the indicator, type and width lists, which AddItem needs for the combo
            ' cells of the reloaded rows.
            Clear()

            'Add charts before inserting parameters into the report list.
            Dim nIndex As Integer
            If nCount > 0 Then

                For nIndex = 0 To nCount - 1
                    'Create Chart TabPage
                    AddChart(0)
                Next

            ElseIf oDatabase.RowCount > 0 Then

                Dim nPageNumber As Integer = AddChart(0)

                For nRow As Integer = 0 To oDatabase.RowCount - 1

                    Dim nChartNum As Integer = CInt(oDatabase.Table.GetValue(nRow, 0))
                    ' Tabs are added up to ChartIndex, so rows must be in ascending chart order
                    ' as Save writes them. The number of tabs equals the highest index plus one.
                    Do While nChartNum > nPageNumber
                        nPageNumber = AddChart(0)
                    Loop

                Next

            End If

            'Retrieve Parameters after ensuring that the charts exist...
            For nRow As Integer = 0 To oDatabase.RowCount - 1

                Dim nChartNum As Integer = CInt(oDatabase.Table.GetValue(nRow, 0))
                ' Rows whose ChartIndex has no tab are skipped. For example, with nCount 2, the
                ' rows for chart 2 are not loaded.
                If nChartNum < TabCtrl.TabCount Then

                    Dim oIndicator As Chart.Indicator.IndicatorType = CInt(oDatabase.Table.GetValue(nRow, 1))
                    Dim oType As Chart.LineType = CInt(oDatabase.Table.GetValue(nRow, 2))
                    Dim cColor As Color = ColorTranslatorEx.FromInt(CInt(oDatabase.Table.GetValue(nRow, 3)))
                    Dim cColor2 As Color = ColorTranslatorEx.FromInt(CInt(oDatabase.Table.GetValue(nRow, 4)))
                    Dim nWidth As Integer = CInt(oDatabase.Table.GetValue(nRow, 5))

                    ' Parameters are rebuilt from the text that Save wrote with GetString.
                    Dim oParams As New ParameterList(oDatabase.Table.GetValue(nRow, 6).ToString)

                    AddItem(nChartNum, oIndicator, oType, cColor, cColor2, nWidth, oParams)

                End If

            Next

            bResult = True

        End If

        Return bResult

    End Function

    Public Sub Clear()
        TabCtrl.TabPages.Clear()
    End Sub

    ''' <summary>
    ''' Also empties the lookup lists; nothing in this class refills the type and width lists after
    ''' the constructor.
    ''' </summary>
    Public Sub ClearAll()
        TabCtrl.TabPages.Clear()
        m_oIndicators.Clear()
        m_oTypes.Clear()
        m_oWidths.Clear()
        UpdateButtons()
    End Sub

    ''' <summary>
    ''' Keeps every tab and its width but deletes all indicator rows.
    ''' </summary>
    Public Sub Reset()
        Dim nPageNumber As Integer = 0
        For Each oPage As TabPage In TabCtrl.TabPages
            Dim oControl As ReportList = CType(oPage.Controls("ReportList"), ReportList)
            If Not IsNothing(oControl) Then
                oControl.Rows.Clear()
            End If
            nPageNumber = nPageNumber + 1
        Next
        UpdateButtons()
    End Sub

    ''' <summary>
    ''' Reselects the remembered tab only while it still exists, and returns True only when the
    ''' dialog closes with OK.
    ''' </summary>
    Public Function Open() As Boolean

        If m_nTabIndex < TabCtrl.TabPages.Count And m_nTabIndex >= 0 Then
            TabCtrl.SelectTab(m_nTabIndex)
        End If

        UpdateButtons()

        If ShowDialog() = DialogResult.OK Then
            Return True
        End If

        Return False

    End Function

#End Region ' Public Method(s)

#Region "Private Method(s)"

    ''' <summary>
    ''' Keeps the tab widths as shares of 100. After an add, the previously last tab is split evenly
    ''' with the new one: from 50,50 adding a tab gives 50,25,25. After a removal, whatever is
    ''' missing from 100, clamped to 0..100, goes to the last tab: removing the middle of 50,25,25
    ''' leaves 50,25, and the last tab grows to 50. A single tab after an add is set to 100.
    ''' </summary>
    Private Sub ResetChartWidths(Optional ByVal bAdded As Boolean = True)

        Dim nTabCount As Integer = TabCtrl.TabCount
        Dim nWidth As Double = 0

        If nTabCount > 0 Then

            If bAdded Then
                If nTabCount > 1 Then
                    nWidth = CDbl(TabCtrl.TabPages(nTabCount - 2).Tag) / 2
                    If nWidth >= 0 Then
                        TabCtrl.TabPages(nTabCount - 1).Tag = nWidth
                        TabCtrl.TabPages(nTabCount - 2).Tag = nWidth
                    End If
                Else
                    TabCtrl.TabPages(nTabCount - 1).Tag = 100
                End If
            Else
                nWidth = 0
                For nIndex As Integer = 0 To nTabCount - 1
                    nWidth += CType(TabCtrl.TabPages(nIndex).Tag, Double)
                Next
                nWidth = 100.0 - nWidth
                If nWidth > 100 Then
                    nWidth = 100
                End If
                If nWidth < 0 Then
                    nWidth = 0
                End If
                ' Tag holds an Object, so += relies on late-bound addition to the boxed Double.
                TabCtrl.TabPages(nTabCount - 1).Tag += nWidth
            End If

        End If

    End Sub

    ''' <summary>
    ''' Remove needs a selected row on the current tab, while Add and Remove Chart need only a
    ''' selected tab.
    ''' </summary>
    Private Sub UpdateButtons()

        Dim nIndex As Integer = -1

        If TabCtrl.SelectedIndex >= 0 Then

            Dim oControl As ReportList = CType(TabCtrl.TabPages(TabCtrl.SelectedIndex).Controls("ReportList"), ReportList)
            If Not IsNothing(oControl) Then
                nIndex = oControl.GetSelectedIndex
            End If

        End If

        btnRemove.Enabled = nIndex >= 0
        btnAdd.Enabled = TabCtrl.SelectedIndex >= 0
        btnAddChart.Enabled = True 'Always enable chart button...
        btnRemoveChart.Enabled = TabCtrl.SelectedIndex >= 0

    End Sub

#End Region ' Private Method(s)

#Region "Control Event(s)"

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Resetting DialogResult to None when Save fails stops the dialog from closing with OK, so
        ' the user's edits stay on screen.
        If Not Save() Then
            Messenger.ShowMessage("An Error Occurred: Unable to save indicators!", Messenger.MessageType.Error, Messenger.ButtonType.OK)
            Me.DialogResult = DialogResult.None
        End If
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' New rows start as a Price indicator with the defaults a new Chart.Indicator reports for
        ' line type, colours, width and parameters.
        Dim oIndicator As New Chart.Indicator
        oIndicator.Type = Chart.Indicator.IndicatorType.Price
        If AddItem(TabCtrl.SelectedIndex, oIndicator.Type, oIndicator.LineType, oIndicator.Color, oIndicator.Color2, oIndicator.Width, oIndicator.Parameters) = -1 Then
            Messenger.ShowMessage("An Error Occurred: Unable to add new indicator!", Messenger.MessageType.Error, Messenger.ButtonType.OK)
        End If
    End Sub

    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove.Click

        Dim oControl As ReportList = CType(TabCtrl.TabPages(TabCtrl.SelectedIndex).Controls("ReportList"), ReportList)

        If Not IsNothing(oControl) AndAlso oControl.GetSelectedIndex() >= 0 Then
            If Messenger.ShowMessage("Are you sure you want to remove the selected Indicator?", Messenger.MessageType.Question, Messenger.ButtonType.YesNo) = DialogResult.Yes Then
                RemoveSelectedItem(TabCtrl.SelectedIndex)
            End If
        Else
            Messenger.ShowMessage("No Indicator Selected!", Messenger.MessageType.Information, Messenger.ButtonType.OK)
        End If

    End Sub

    Private Sub btnAddChart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddChart.Click
        Dim nIndex As Integer = AddChart(0)
        If nIndex >= 0 Then
            ' The new tab was created with width 0, so ResetChartWidths gives it half of the
            ' previous last tab's share.
            ResetChartWidths()
            UpdateButtons()
            TabCtrl.SelectTab(nIndex)
        Else
            Messenger.ShowMessage("An Error Occurred: Unable to add new chart!", Messenger.MessageType.Error, Messenger.ButtonType.OK)
        End If
    End Sub

    Private Sub btnRemoveChart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveChart.Click

        ' The index is read before removal so that the neighbouring tab can be selected
        ' afterwards; removing the last tab selects the new last one.
        Dim nIndex As Integer = TabCtrl.SelectedIndex

        If nIndex >= 0 Then
            If Messenger.ShowMessage("Are you sure you want to remove the selected Chart?", Messenger.MessageType.Question, Messenger.ButtonType.YesNo) = DialogResult.Yes Then
                TabCtrl.TabPages.Remove(TabCtrl.SelectedTab)
                ' The removed tab's share goes to the new last tab, keeping the total at 100.
                ResetChartWidths(False)
                UpdateButtons()
                If TabCtrl.TabCount > 0 Then
                    If nIndex >= TabCtrl.TabCount Then
                        TabCtrl.SelectTab(TabCtrl.TabCount - 1)
                    Else
                        TabCtrl.SelectTab(nIndex)
                    End If
                End If
            End If
        Else
            Messenger.ShowMessage("No Chart Selected!", Messenger.MessageType.Information, Messenger.ButtonType.OK)
        End If

    End Sub

    Private Sub TabCtrl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabCtrl.SelectedIndexChanged
        m_nTabIndex = TabCtrl.SelectedIndex
    End Sub

    ''' <summary>
    ''' Only the indicator column (0) is handled. Choosing a new indicator replaces the whole row
    ''' with that indicator's defaults, discarding its earlier type, colours, width and parameters.
    ''' The event does not name the ReportList, so the row is taken to belong to the selected tab.
    ''' </summary>
    Private Sub ReportList_OnDropDownSelectedIndexChanged(ByVal nColumnIndex As Integer, ByVal nRowIndex As Integer, ByVal oControl As Object)

        If nColumnIndex = 0 And TabCtrl.SelectedIndex >= 0 Then
            If Not IsNothing(oControl) Then
                Dim oCombo As ComboBox = CType(oControl, ComboBox)
                If Not IsNothing(oCombo.SelectedValue) Then

                    Dim oIndicator As New Chart.Indicator
                    oIndicator.Type = CInt(oCombo.SelectedValue)

                    EditItem(TabCtrl.SelectedIndex, nRowIndex, oIndicator.Type, oIndicator.LineType, oIndicator.Color, oIndicator.Color2, oIndicator.Width, oIndicator.Parameters)

                End If
            End If
        End If

    End Sub

    ' Chart Tab Pages Drag/Drop Events

    Private Sub TabCtrl_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TabCtrl.MouseDown
        ' The pressed tab page is kept in the TabControl's Tag until MouseUp, marking a possible
        ' drag start.
        Dim tc As TabControl = DirectCast(sender, TabControl)
        Dim nTabIndex As Integer = GetHoverTabIndex(tc)
        If nTabIndex >= 0 Then
            tc.Tag = tc.TabPages(nTabIndex)
        End If
    End Sub

    Private Sub TabCtrl_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TabCtrl.MouseUp
        Dim tc As TabControl = DirectCast(sender, TabControl)
        tc.Tag = Nothing
    End Sub

    Private Sub TabCtrl_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TabCtrl.MouseMove
        Dim nTabPageIndex As Integer
        Dim oTabPage As TabPage

        Dim tc As TabControl = DirectCast(sender, TabControl)

        ' A drag starts only while the left button is held over a tab that was pressed on
        ' MouseDown.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If tc.Tag Is Nothing Then
                Return
            End If
            oTabPage = DirectCast(tc.Tag, TabPage)
            nTabPageIndex = tc.TabPages.IndexOf(oTabPage)
            tc.DoDragDrop(oTabPage, DragDropEffects.All)
        End If
    End Sub

    Private Sub TabCtrl_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TabCtrl.DragOver

        Dim tc As TabControl = DirectCast(sender, TabControl)
        ' Only a TabPage payload is handled; other drag data gets no effect set.
        If e.Data.GetData(GetType(TabPage)) Is Nothing Then
            Return
        End If

        Dim oTabPage As TabPage = DirectCast(e.Data.GetData(GetType(TabPage)), TabPage)
        Dim nTabPageIndex As Integer = tc.TabPages.IndexOf(oTabPage)

        Dim nTabIndex As Integer = GetHoverTabIndex(tc)
        If nTabIndex < 0 Then
            e.Effect = DragDropEffects.None
            Return
        End If

        Dim oTabPageNext As TabPage = tc.TabPages(nTabIndex)

        e.Effect = DragDropEffects.Move

        ' Hovering over the dragged tab itself still allows a move but needs no swap.
        If oTabPage Is oTabPageNext Then
            Return
        End If

        Dim dragTabRect As Rectangle = tc.GetTabRect(nTabPageIndex)
        Dim dropTabRect As Rectangle = tc.GetTabRect(nTabIndex)

        ' When the dragged tab is narrower than the target, a swap waits until the cursor is far
        ' enough over the target that it will still be over the dragged tab after the swap; this
        ' prevents swapping back and forth. For example, with the target at X 100, width 80, and a
        ' dragged width of 50: moving right swaps once the offset passes 130 (100+80-50), and
        ' moving left swaps below 150 (100+50). A dragged tab at least as wide as the target swaps
        ' at once.
        If dragTabRect.Width < dropTabRect.Width Then

            Dim pt As Point = tc.PointToScreen(tc.Location)

            If nTabPageIndex < nTabIndex Then
                If e.X - pt.X > dropTabRect.X + dropTabRect.Width - dragTabRect.Width Then
                    SwapTabPages(tc, oTabPage, oTabPageNext)
                End If
            ElseIf nTabPageIndex > nTabIndex Then
                If e.X - pt.X < dropTabRect.X + dragTabRect.Width Then
                    SwapTabPages(tc, oTabPage, oTabPageNext)
                End If
            End If
        Else
            SwapTabPages(tc, oTabPage, oTabPageNext)
        End If

        ' The dragged page is selected at its new position so that it stays the visible tab during
        ' the drag.
        tc.SelectedIndex = tc.TabPages.IndexOf(oTabPage)
    End Sub

    ''' <summary>
    ''' Hit-tests the current cursor position against each tab header; returns -1 when the cursor is
    ''' over no header.
    ''' </summary>
    Private Function GetHoverTabIndex(ByVal tc As TabControl) As Integer
        For nTabIndex As Integer = 0 To tc.TabPages.Count - 1
            If tc.GetTabRect(nTabIndex).Contains(tc.PointToClient(Cursor.Position)) Then
                Return nTabIndex
            End If
        Next
        Return (-1)
    End Function

    ''' <summary>
    ''' Writes each page into the other's slot through the TabPages indexer, then repaints so the
    ''' new order is shown.
    ''' </summary>
    Private Sub SwapTabPages(ByVal tc As TabControl, ByVal src As TabPage, ByVal dst As TabPage)
        Dim nTabSourceIndex As Integer = tc.TabPages.IndexOf(src)
        Dim nTabDestinationIndex As Integer = tc.TabPages.IndexOf(dst)
        tc.TabPages(nTabDestinationIndex) = src
        tc.TabPages(nTabSourceIndex) = dst
        tc.Refresh()
    End Sub

#End Region ' Control Event(s)

End Class
