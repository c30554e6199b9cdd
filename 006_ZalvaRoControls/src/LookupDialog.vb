Imports System.Windows.Forms.Cursors
Imports ZalvaRo.Objects
Imports ZalvaRo.Data
Imports ZalvaRo.System32
Imports System.Windows.Forms.DialogResult

Public Class LookupDialog

#Region "Local Variables"

    '===================================================================
    ' ThreadHandler - Alows to keep the GUI responsive.
    '===================================================================
    Private oThreadHandler As ThreadHandler

    '===================================================================
    'Datatable containing the investments
    '===================================================================
    Private m_dtInvestments As DataTableEx

    '===================================================================
    'Datatable containing the types
    '===================================================================
    Private m_dtInvestmentTypes As DataTableEx

    '===================================================================
    'Datatable containing the categories
    '===================================================================
    Private m_dtInvestmentCategories As DataTableEx

    '===================================================================
    'Datatable containing the markets
    '===================================================================
    Private m_dtMarkets As DataTableEx

    '===================================================================
    'Holds the selected symbol
    '===================================================================
    Private m_sSymbol As String = String.Empty

    '===================================================================
    'Holds the default investment type
    '===================================================================
    Private m_sDefaultInvestmentType As String = String.Empty

    '===================================================================
    'Holds the default market
    '===================================================================
    Private m_sDefaultMarket As String = String.Empty

    '===================================================================
    'Indicates if the load has been completed or not
    '===================================================================
    Private m_bIsLoaded As Boolean = False

    '===================================================================
    'Indicates if the search is from a direct query or from a combobox
    '===================================================================
    Private m_bIsQuery As Boolean = False

#End Region

#Region "Properties"

    '===================================================================
    'Property: Investments
    'Holds all investments
    '===================================================================
    Public Property Investments() As DataTableEx
        Get
            Return m_dtInvestments
        End Get
        Set(ByVal value As DataTableEx)
            m_dtInvestments = value
        End Set
    End Property

    '===================================================================
    'Property: InvestmentTypes
    'Holds the investment types
    '===================================================================
    Public Property InvestmentTypes() As DataTableEx
        Get
            Return m_dtInvestmentTypes
        End Get
        Set(ByVal value As DataTableEx)
            m_dtInvestmentTypes = value
        End Set
    End Property

    '===================================================================
    'Property: InvestmentCategories
    'Holds the investment categories
    '===================================================================
    Public Property InvestmentCategories() As DataTableEx
        Get
            Return m_dtInvestmentCategories
        End Get
        Set(ByVal value As DataTableEx)
            m_dtInvestmentCategories = value
        End Set
    End Property

    '===================================================================
    'Property: Markets
    'Holds the markets
    '===================================================================
    Public Property Markets() As DataTableEx
        Get
            Return m_dtMarkets
        End Get
        Set(ByVal value As DataTableEx)
            m_dtMarkets = value
        End Set
    End Property

    '===================================================================
    'Property: Symbol
    'Holds the symbol that will be selected in the list
    '===================================================================
    Public Property Symbol() As String
        Get
            Return m_sSymbol
        End Get
        Set(ByVal value As String)
            m_sSymbol = value
        End Set
    End Property

    '===================================================================
    'Property: DefaultInvestmentType
    'Holds the default investment type that will be selected in the
    'investment type combobox
    '===================================================================
    Public Property DefaultInvestmentType() As String
        Get
            Return m_sDefaultInvestmentType
        End Get
        Set(ByVal value As String)
            m_sDefaultInvestmentType = value
        End Set
    End Property

    '===================================================================
    'Property: DefaultMarket
    'Holds the default market that will be selected in the market combobox
    '===================================================================
    Public Property DefaultMarket() As String
        Get
            Return m_sDefaultMarket
        End Get
        Set(ByVal value As String)
            m_sDefaultMarket = value
        End Set
    End Property

#End Region

#Region "Constructor"

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Opacity = 0

        ' Overrides the designer's CellSelect, so a click on any cell selects the whole investment
        ' row.
        List.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        List.AutoSelectionMode = ReportList.AutoSelection.None
        List.RowHeadersVisible = False

        ' These column names are the keys later read back by name, as in
        ' GetSelectedValueByName("Symbol"). Renaming a column here breaks the selection logic.
        List.AddColumn("Symbol", ReportList.ColumnType.Label, GetType(String), 20, True, New ReportList.CellStyle(Drawing.FontStyle.Bold))
        List.AddColumn("Name", ReportList.ColumnType.Label, GetType(String), 30, True, Nothing)
        List.AddColumn("Type", ReportList.ColumnType.Label, GetType(String), 10, True, Nothing)
        List.AddColumn("Category", ReportList.ColumnType.Label, GetType(String), 30, True, Nothing)
        List.AddColumn("Market", ReportList.ColumnType.Label, GetType(String), 10, True, Nothing)

        ' OK stays disabled until List_CurrentCellChanged finds a non-empty symbol on the current
        ' row.
        btnOK.Enabled = False

        AddHandler Load, AddressOf LookupDialog_Load

    End Sub

#End Region

#Region "Form Methods"

    '===================================================================
    'Event Handler: LookupDialog_FormClosed
    'Occurs when the form is closed.
    '===================================================================
    Private Sub LookupDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Hidden again on close, so a reshown instance stays invisible until LoadData sets Opacity
        ' back to 1.
        Opacity = 0

    End Sub

#End Region

#Region "Methods"

    '===================================================================
    'Method: LoadData
    'Loads the investments, investment types, investment categories and 
    'markets lists.
    '===================================================================

    Private Sub LoadData()

        ' Controls may only be touched on the thread that created them. Calls from another thread
        ' are re-issued through Invoke.
        If Not InvokeRequired Then

            If Not IsNothing(m_dtInvestments) Then

                ' LoadTypes runs before LoadCategories because LoadCategories reads
                ' cbbType.SelectedIndex. Right after LoadTypes that index is -1, so the categories
                ' are not filtered by type at this point.
                List.Rows.Clear()

                LoadTypes()

                LoadCategories()

                LoadMarkets()

                ' FindString is a case-insensitive prefix match. If no item matches, the index is
                ' -1 and that filter is skipped. m_bIsLoaded is still False here, so these
                ' assignments trigger no handler searches; the single RunSearch call below does
                ' the work.
                cbbType.SelectedIndex = cbbType.FindString(m_sDefaultInvestmentType)
                cbbMarket.SelectedIndex = cbbMarket.FindString(m_sDefaultMarket)
                RunSearch()

                ' Set only after the first search, so the combo events raised during setup are
                ' ignored.
                m_bIsLoaded = True
            End If

            ' The form becomes visible even when Investments is Nothing. In that case the list
            ' stays empty and m_bIsLoaded stays False, so the combos never start a search.
            Opacity = 1
            txtSearch.Focus()

            oThreadHandler.Close()
            Return
        Else
            Invoke(New LoadData_Delegate(AddressOf LoadData))
            Return
        End If
    End Sub

    Private Delegate Sub LoadData_Delegate()

    '===================================================================
    'Event Handler: LookupDialog_Load
    'Loads the lists on a ThreadHandler while the form is still hidden.
    '===================================================================
    Private Sub LookupDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs)

        oThreadHandler = New ThreadHandler(AddressOf LoadData, ThreadHandler.StatusType.Standard)
        oThreadHandler.Start("Loading Investments...")

    End Sub

    '===================================================================
    'Method: Search
    'Runs RunSearch on a ThreadHandler
    '===================================================================
    Private Sub Search()

        oThreadHandler = New ThreadHandler(AddressOf RunSearch, ThreadHandler.StatusType.Standard)
        oThreadHandler.Start("Searching...")

    End Sub

    '===================================================================
    'Method: RunSearch
    'Searches for investments given certain criteria
    '===================================================================
    Private Sub RunSearch()

        If Not InvokeRequired Then

            ' The table is restored before filtering, so this run does not build on the previous
            ' one. The Search calls below then apply one after another.
            m_dtInvestments.ResetData()

            Dim oRow As DataRow

            ' The keyword filter applies only to searches started by the button or Enter. Those
            ' are the only places that set m_bIsQuery.
            If m_bIsQuery Then
                m_dtInvestments.Search(txtSearch.Text.Trim, DataTableEx.FindType.Contains, _
                        New String() {"Symbol", "Name"})
            End If

            ' Type and market have no "Any" entry, so -1 means no filter.
            If cbbType.SelectedIndex >= 0 Then
                m_dtInvestments.Search(CType(cbbType.SelectedItem, ListItem).Value, DataTableEx.FindType.Exactly, _
                        New String() {"Type"})
            End If

            ' Index 0 is the "Any" entry added in LoadCategories, so only indexes above it filter.
            If cbbCategory.SelectedIndex > 0 Then
                m_dtInvestments.Search(CType(cbbCategory.SelectedItem, ListItem).Value, DataTableEx.FindType.Exactly, _
                    New String() {"Category"})
            End If

            If cbbMarket.SelectedIndex >= 0 Then
                m_dtInvestments.Search(CType(cbbMarket.SelectedItem, ListItem).Value, DataTableEx.FindType.Exactly, _
                        New String() {"Market"})
            End If

            If Not IsNothing(m_dtInvestments) AndAlso m_dtInvestments.Rows.Count > 0 Then

                List.Rows.Clear()

                For Each oRow In m_dtInvestments.Rows
                    List.AddRow(oRow.Item("Symbol"), oRow.Item("Name"), _
                                oRow.Item("Type"), oRow.Item("Category"), _
                                oRow.Item("Market"))
                Next

                List.Resort()

                oThreadHandler.Close()
            Else

                'there were no investments found or all investments were removed from the list
                List.Rows.Clear()

                oThreadHandler.Close()

                ' The message appears only for keyword searches. An empty result from a combo
                ' change is shown silently.
                If m_bIsQuery Then
                    Messenger.ShowMessage("No Investments Found!", Messenger.MessageType.Information, Messenger.ButtonType.OK)
                End If

            End If

            List.SetSelection(-1)

            ' Cleared so the next combo-driven search ignores the keyword text.
            m_bIsQuery = False

            Return
        Else
            ' Invoke runs synchronously on the UI thread.
            Invoke(New Search_Delegate(AddressOf RunSearch))
            Return
        End If
    End Sub

    Private Delegate Sub Search_Delegate()

    '===================================================================
    'Method: LoadTypes
    'Loads the investment type combobox
    '===================================================================
    Private Sub LoadTypes()

        If Not IsNothing(m_dtInvestmentTypes) Then

            cbbType.Items.Clear()

            For Each oRow As DataRow In m_dtInvestmentTypes.Rows
                cbbType.Items.Add(New ListItem(CStr(oRow.Item("Name")), Nothing))
            Next

        End If

    End Sub

    '===================================================================
    'Method: LoadCategories
    'Loads the investment category combobox
    '===================================================================
    Private Sub LoadCategories()

        If Not IsNothing(m_dtInvestmentCategories) Then

            cbbCategory.Items.Clear()
            cbbCategory.Items.Add(New ListItem("Any", "*"))

            If cbbType.SelectedIndex >= 0 Then

                Dim sType As String = CStr(CType(cbbType.SelectedItem, ListItem).Value)

                'ETFs and Mutual Funds are considered funds in the category system, so convert the selected type to fund
                If (String.Compare(sType, "ETF", True) = 0) OrElse (String.Compare(sType, "Mutual Fund", True) = 0) Then
                    sType = "Fund"
                End If

                ' Restored first so the previous type's filter is not carried over.
                m_dtInvestmentCategories.ResetData()
                m_dtInvestmentCategories.Search(sType, DataTableEx.FindType.Exactly, _
                        New String() {"Type"})
            End If

            For Each oRow As DataRow In m_dtInvestmentCategories.Rows
                cbbCategory.Items.Add(New ListItem(CStr(oRow.Item("Name")), Nothing))
            Next

            ' This raises cbbCategory_SelectedIndexChanged. That handler does nothing during load
            ' or while cbbType_SelectedIndexChanged holds m_bIsQuery at True.
            cbbCategory.SelectedIndex = 0

        End If

    End Sub

    '===================================================================
    'Method: LoadMarkets
    'Loads the market combobox
    '===================================================================
    Private Sub LoadMarkets()

        If Not IsNothing(m_dtMarkets) Then

            cbbMarket.Items.Clear()

            For Each oRow As DataRow In m_dtMarkets.Rows
                cbbMarket.Items.Add(New ListItem(CStr(oRow.Item("Name")), Nothing))
            Next

        End If

    End Sub

#End Region

#Region "Handlers"

    '===================================================================
    'Event Handler: btnSearch_Click is called whenever the search button
    'is pressed.
    '===================================================================
    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click

        m_bIsQuery = True

        Search()

    End Sub

    'Event Handler: btnOK_Click
    'Occurs when the OK button is clicked.
    '===================================================================
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' A ToolStripButton has no DialogResult of its own. Setting the form's value closes the
        ' modal dialog, and the caller then reads Symbol.
        DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    '===================================================================
    'Event Handler: btnCancel_Click
    'Called when the user cancels the dialog.
    '===================================================================
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

    '===================================================================
    'Event Handler: List_CurrentCellChanged is called whenever the 
    'current cell is changed in the list.
    '===================================================================
    Private Sub List_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List.CurrentCellChanged

        ' This overwrites any Symbol set by the caller. After OK, Symbol holds the symbol of the
        ' last current row.
        m_sSymbol = CStr(List.GetSelectedValueByName("Symbol"))
        btnOK.Enabled = Not String.IsNullOrEmpty(m_sSymbol)

    End Sub

    '===================================================================
    'Event Handler: List_CellMouseDoubleClick is called whenever the
    'user double clicks on a cell.
    '===================================================================
    Private Sub List_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles List.CellMouseDoubleClick

        ' Closes with OK directly when a data row with a symbol is current, and the caller reads
        ' Symbol.
        If e.RowIndex >= 0 AndAlso btnOK.Enabled Then
            DialogResult = Windows.Forms.DialogResult.OK
        End If

    End Sub

    '===================================================================
    'Event Handler: txtSearch_KeyDown is called whenever the user presses
    'a key in the search textbox.
    '===================================================================
    Private Sub txtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown

        If e.KeyCode = Keys.Enter Then

            'prevent the beep from playing on enter
            e.SuppressKeyPress = True

            m_bIsQuery = True
            Search()
        End If

    End Sub

    '===================================================================
    'Comboboxes
    '===================================================================

    Private Sub cbbType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbbType.SelectedIndexChanged

        ' m_bIsQuery is raised only while LoadCategories rebuilds the category list. That blocks
        ' the category handler from starting its own search. It is cleared before Search so the
        ' keyword filter is not applied, which gives one search per type change.
        If m_bIsLoaded And Not m_bIsQuery Then

            m_bIsQuery = True

            LoadCategories()

            m_bIsQuery = False

            Search()
        End If

    End Sub

    Private Sub cbbCategory_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbbCategory.SelectedIndexChanged

        ' Skipped during load and while the type handler is rebuilding the categories.
        If m_bIsLoaded And Not m_bIsQuery Then

            m_bIsQuery = False

            Search()
        End If

    End Sub

    Private Sub cbbMarket_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbbMarket.SelectedIndexChanged

        ' Skipped during load. When it does run, m_bIsQuery is already False, so no keyword filter
        ' applies.
        If m_bIsLoaded And Not m_bIsQuery Then

            m_bIsQuery = False

            Search()
        End If

    End Sub

#End Region

End Class
