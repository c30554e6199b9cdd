' Turns a DataGridView into a grouped settings editor. Callers register groups and settings
' through AddGroup, AddSetting, AddOption and FromData. LoadData then renders one header row per
' visible group, followed by that group's visible settings, and each row carries the setting ID in
' a hidden first column. The grid itself stays read-only: clicking a setting row lays one of four
' hidden child editors, chosen by GetControlType, over the value cell. The editor's change or
' leave event writes the new value back into that cell through the shared m_gvCell field. With
' AutoSave on, those handlers also update Settings at once; otherwise Save copies the value cells
' back, and every ID lookup relies on IDs being list position plus one.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Public Class OptionList
    Inherits DataGridView

    ''' <summary>
    ''' Groups in insertion order. AddGroup gives each one an ID one more than the count before it,
    ''' so IDs from AddGroup start at 1. The setter replaces the whole list.
    ''' </summary>
    Private oGroups As List(Of Group) = New List(Of Group)
    Public Property Groups() As List(Of Group)
        Get
            Return oGroups
        End Get
        Set(ByVal value As List(Of Group))
            oGroups = value
        End Set
    End Property

    ''' <summary>
    ''' Settings in insertion order. Because Setting is a Structure, reading an item yields a copy,
    ''' so every change in this class is made on a local copy and written back with
    ''' oSettings.Item(index) = copy. Lookups by ID use index ID - 1, which holds only while IDs
    ''' stay equal to position plus one as AddSetting assigns them.
    ''' </summary>
    Private oSettings As List(Of Setting) = New List(Of Setting)
    Public Property Settings() As List(Of Setting)
        Get
            Return oSettings
        End Get
        Set(ByVal value As List(Of Setting))
            oSettings = value
        End Set
    End Property

    ''' <summary>
    ''' Column names and positions as LoadData creates them. MouseDown, Save and the editor handlers
    ''' also read columns 0 and 3 by literal index, so the column order must stay ID, Image,
    ''' Setting, Value.
    ''' </summary>
    Private Const m_sIDColumn As String = "ID"
    Private Const m_nIDIndex As Integer = 0
    Private Const m_sImageColumn As String = "Image"
    Private Const m_nImageIndex As Integer = 1
    Private Const m_sSettingColumn As String = "Setting"
    Private Const m_nSettingIndex As Integer = 2
    Private Const m_sValueColumn As String = "Value"
    Private Const m_nValueIndex As Integer = 3

    ''' <summary>
    ''' When True, each editor handler writes the edited value straight into Settings. When False,
    ''' edited values live only in the grid cells until Save is called.
    ''' </summary>
    Private m_bAutoSave As Boolean = False
    Public Property AutoSave() As Boolean
        Get
            Return m_bAutoSave
        End Get
        Set(ByVal value As Boolean)
            m_bAutoSave = value
        End Set
    End Property

    ''' <summary>
    ''' Value cell (column 3) of the row last clicked. MouseDown sets it; GetCellValue, the scroll
    ''' handler and every editor handler read it to know which cell to fill.
    ''' </summary>
    Private m_gvCell As DataGridViewCell

    ''' <summary>
    ''' Builds an option list from a table, one Option per row, with Name taken as text from the
    ''' name column. It returns Nothing when the table is Nothing or the name column is empty.
    ''' Without a value column, each option's Value is its Name. Example: rows "Red" and "Blue" with
    ''' sDefaultName "(none)" give three options, the first named "(none)" with Value Nothing.
    ''' </summary>
    Public Shared Function FromData(ByVal dt As DataTable, ByVal sNameColumn As String, Optional ByVal sValueColumn As String = "", Optional ByVal sDefaultName As String = "", Optional ByVal oDefaultValue As Object = Nothing) As List(Of [Option])
        Dim oOptions As List(Of [Option]) = Nothing
        If Not String.IsNullOrEmpty(sNameColumn) AndAlso Not IsNothing(dt) Then
            oOptions = New List(Of [Option])
            ' A leading default entry is added when either a default name or a default value is
            ' given. It goes first, so it heads the combo list that MouseDown builds in list
            ' order.
            If Not String.IsNullOrEmpty(sDefaultName) OrElse Not IsNothing(oDefaultValue) Then
                Dim oOption As [Option] = New [Option]
                oOption.Name = sDefaultName
                If Not IsNothing(oDefaultValue) Then
                    oOption.Value = oDefaultValue
                End If
                oOptions.Add(oOption)
            End If
            For Each dr As DataRow In dt.Rows
                Dim oOption As [Option] = New [Option]
                oOption.Name = dr.Item(sNameColumn).ToString
                If Not String.IsNullOrEmpty(sValueColumn) Then
                    oOption.Value = dr.Item(sValueColumn)
                Else
                    oOption.Value = oOption.Name
                End If
                oOptions.Add(oOption)
            Next dr
        End If
        Return oOptions
    End Function

    ''' <summary>
    ''' Sets up a read-only, single-row-select grid with no headers, then adds the four editors as
    ''' hidden child controls. EditProgrammatically together with ReadOnly keeps the grid from
    ''' opening its own cell editors, so values change only through these overlays. The overlays are
    ''' found later by their Name keys TXT, CBB, DTP and CLP, and those keys must match the lookups
    ''' in Reset, MouseDown and the scroll handler.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ColumnHeadersVisible = False
        RowHeadersVisible = False

        AllowUserToAddRows = False
        AllowUserToDeleteRows = False
        AllowUserToOrderColumns = False
        AllowUserToResizeColumns = False
        AllowUserToResizeRows = False
        RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.AllowDrop = False

        Me.ReadOnly = True
        MultiSelect = False

        BackgroundColor = Color.White
        GridColor = Color.Gainsboro

        SelectionMode = DataGridViewSelectionMode.FullRowSelect
        EditMode = DataGridViewEditMode.EditProgrammatically

        Dim txt As TextBox = New TextBox
        txt.Name = "TXT"
        txt.Visible = False
        AddHandler txt.Leave, AddressOf TextBox_Leave
        Me.Controls.Add(txt)

        Dim cbb As ComboBox = New ComboBox
        cbb.Name = "CBB"
        cbb.DropDownStyle = ComboBoxStyle.DropDownList
        cbb.Visible = False
        AddHandler cbb.SelectedValueChanged, AddressOf ComboBox_SelectedValueChanged
        ' DropDownClosed goes to the same handler so that closing the list hides the combo even
        ' when the selection did not change and SelectedValueChanged does not fire.
        AddHandler cbb.DropDownClosed, AddressOf ComboBox_SelectedValueChanged
        Me.Controls.Add(cbb)

        Dim dtp As DateTimePicker = New DateTimePicker
        dtp.Name = "DTP"
        dtp.Visible = False
        AddHandler dtp.ValueChanged, AddressOf DateTimePicker_ValueChanged
        Me.Controls.Add(dtp)

        Dim cfc As ColorPicker = New ColorPicker
        cfc.Name = "CLP"
        cfc.Appearance = ColorPicker.ColorPickerAppearance.ComboBox
        cfc.Visible = False
        AddHandler cfc.ColorChanged, AddressOf ColorPicker_ColorChanged
        Me.Controls.Add(cfc)
    End Sub

    ''' <summary>
    ''' Appends a group and returns its ID, which equals the new group count; for example, the third
    ''' call returns 3. Duplicate names are accepted.
    ''' </summary>
    Public Function AddGroup(ByVal sName As String, Optional ByVal bIsVisible As Boolean = True) As Integer
        Dim oGroup As Group
        oGroup.ID = oGroups.Count + 1
        oGroup.Name = sName
        oGroup.Visible = bIsVisible
        oGroups.Add(oGroup)
        Return oGroups.Count
    End Function

    ''' <summary>
    ''' Overload without a key name. The empty name it passes makes the main overload derive the key
    ''' from the title.
    ''' </summary>
    Public Function AddSetting(ByVal sTitle As String, Optional ByVal oType As SettingType = SettingType.String, Optional ByVal oValue As Object = Nothing, Optional ByVal bRequired As Boolean = True, Optional ByVal bVisible As Boolean = True, Optional ByVal oOptions As List(Of [Option]) = Nothing, Optional ByVal nGroupID As Integer = -1) As Integer
        Return AddSetting(sTitle, "", oType, oValue, bRequired, bVisible, oOptions, nGroupID)
    End Function

    ''' <summary>
    ''' Registers a setting and returns its ID, which is the new count. It returns -1 when a setting
    ''' with the same key name, compared case-insensitively, already exists.
    ''' </summary>
    Public Function AddSetting(ByVal sTitle As String, ByVal sName As String, Optional ByVal oType As SettingType = SettingType.String, Optional ByVal oValue As Object = Nothing, Optional ByVal bRequired As Boolean = True, Optional ByVal bVisible As Boolean = True, Optional ByVal oOptions As List(Of [Option]) = Nothing, Optional ByVal nGroupID As Integer = -1) As Integer
        ' The key is the trimmed name, or else the trimmed title with spaces turned into
        ' underscores. A title of " Font Size" with no name gives "Font_Size".
        sName = CStr(IIf(Not String.IsNullOrEmpty(sName), sName.Trim, sTitle.Trim.Replace(" ", "_")))
        If Not IsSettingExisting(sName) Then
            Dim oSetting As Setting
            oSetting.ID = oSettings.Count + 1
            oSetting.Name = sName
            oSetting.Title = sTitle
            oSetting.Type = oType
            oSetting.Required = bRequired
            oSetting.Visible = bVisible
            ' For the three two-state types, any options passed in are replaced by a fixed pair
            ' whose Values are the Booleans True and False. Only the display names differ between
            ' the three types.
            If oType = SettingType.Boolean Then
                oOptions = New List(Of [Option])
                Dim oOption As [Option] = New [Option]
                oOption.Name = "True"
                oOption.Value = True
                oOptions.Add(oOption)
                oOption = New [Option]
                oOption.Name = "False"
                oOption.Value = False
                oOptions.Add(oOption)
            ElseIf oType = SettingType.YesNo Then
                oOptions = New List(Of [Option])
                Dim oOption As [Option] = New [Option]
                oOption.Name = "Yes"
                oOption.Value = True
                oOptions.Add(oOption)
                oOption = New [Option]
                oOption.Name = "No"
                oOption.Value = False
                oOptions.Add(oOption)
            ElseIf oType = SettingType.OnOff Then
                oOptions = New List(Of [Option])
                Dim oOption As [Option] = New [Option]
                oOption.Name = "On"
                oOption.Value = True
                oOptions.Add(oOption)
                oOption = New [Option]
                oOption.Name = "Off"
                oOption.Value = False
                oOptions.Add(oOption)
            End If
            oSetting.Options = oOptions
            oSetting.Value = oValue
            ' With nGroupID -1, the setting joins the most recently added group; after two
            ' AddGroup calls this gives 2. With no groups yet it gives 0. Because LoadData lists
            ' settings only under a group with a matching ID, such a setting gets no row unless
            ' some group has ID 0.
            oSetting.GroupID = CInt(IIf(nGroupID <> -1, nGroupID, oGroups.Count))
            oSettings.Add(oSetting)
            Return oSettings.Count
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Looks the setting up by key name, ignoring case, and does nothing when the name is not
    ''' found. Only Settings changes; the grid shows the new value after the next LoadData.
    ''' </summary>
    Public Sub SetSettingValue(ByVal sName As String, ByVal oValue As Object)
        Dim nIndex As Integer = GetSettingID(sName) - 1
        If nIndex >= 0 Then
            Dim oSetting As Setting = oSettings.Item(nIndex)
            oSetting.Value = oValue
            oSettings.Item(nIndex) = oSetting
        End If
    End Sub

    ''' <summary>
    ''' Appends a choice to the setting with the given ID, or to the last added setting when
    ''' nSettingID is below 1. The Value is sValue, or the name itself when sValue is empty, and in
    ''' both cases it is a String. Once a setting has two or more options, GetControlType edits it
    ''' with the combo box.
    ''' </summary>
    Public Sub AddOption(ByVal sName As String, Optional ByVal sValue As String = "", Optional ByVal nSettingID As Integer = -1)
        Dim nIndex As Integer = nSettingID - 1
        If nIndex < 0 Then
            nIndex = oSettings.Count - 1
        End If
        If nIndex >= 0 Then
            Dim oSetting As Setting = oSettings.Item(nIndex)
            If Not IsNothing(oSetting) Then
                ' Options is a reference type, so Add changes the list shared with the stored
                ' copy. The write-back below is still needed when the list was just created here.
                If IsNothing(oSetting.Options) Then oSetting.Options = New List(Of [Option])
                Dim oOption As [Option] = New [Option]
                oOption.Name = sName
                oOption.Value = IIf(Not String.IsNullOrEmpty(sValue), sValue, sName)
                oSetting.Options.Add(oOption)
                oSettings.Item(nIndex) = oSetting
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds columns and rows from Groups and Settings, discarding any cell edits not yet saved.
    ''' Rows follow group order and, within each group, setting order. A setting whose GroupID
    ''' matches no group is left out. Returns True when at least one row was added.
    ''' </summary>
    Public Function LoadData() As Boolean
        Dim bIsLoaded As Boolean = False

        Columns.Clear()

        Dim dgvCol As DataGridViewColumn = New DataGridViewColumn
        dgvCol.Name = m_sIDColumn
        dgvCol.HeaderText = dgvCol.Name
        dgvCol.ReadOnly = True
        dgvCol.Visible = False
        Columns.Add(dgvCol)

        Dim dgvImgCol As DataGridViewImageColumn = New DataGridViewImageColumn
        dgvImgCol.Name = m_sImageColumn
        dgvImgCol.HeaderText = dgvCol.Name
        dgvImgCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
        dgvImgCol.ReadOnly = True
        dgvImgCol.Visible = True
        dgvImgCol.ImageLayout = DataGridViewImageCellLayout.Normal
        Columns.Add(dgvImgCol)

        dgvCol = New DataGridViewColumn
        dgvCol.Name = m_sSettingColumn
        dgvCol.HeaderText = dgvCol.Name
        dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        dgvCol.DefaultCellStyle.Font = New Font("Arial", 8.25!, FontStyle.Underline)
        dgvCol.ReadOnly = True
        dgvCol.Visible = True
        Columns.Add(dgvCol)

        dgvCol = New DataGridViewColumn
        dgvCol.Name = m_sValueColumn
        dgvCol.HeaderText = dgvCol.Name
        dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        dgvCol.DefaultCellStyle.Font = New Font("Arial", 8.25!)
        dgvCol.DefaultCellStyle.SelectionBackColor = Color.Transparent
        dgvCol.ReadOnly = True
        dgvCol.Visible = True
        Columns.Add(dgvCol)

        Rows.Clear()

        Dim dgvRow As DataGridViewRow
        Dim dgvTextCell As DataGridViewTextBoxCell
        Dim dgvImgCell As DataGridViewImageCell

        ' A group with Visible False gets no header row, but its visible settings are still
        ' listed, directly after the rows before them.
        For Each oGroup As Group In oGroups
            If oGroup.Visible Then
                dgvRow = New DataGridViewRow
                dgvTextCell = New DataGridViewTextBoxCell
                ' The hidden ID cell of a header row holds 0. MouseDown and the editor handlers
                ' treat 0 as "not a setting", since AddSetting numbers settings from 1.
                dgvTextCell.Value = 0
                dgvRow.Cells.Add(dgvTextCell)
                dgvImgCell = New DataGridViewImageCell
                dgvImgCell.Value = My.Resources.PropertyGroupImage
                ' Header cells use GridColor for both the normal and the selected background, so
                ' the band looks the same whether or not its row is selected.
                dgvImgCell.Style.BackColor = GridColor
                dgvImgCell.Style.SelectionForeColor = ForeColor
                dgvImgCell.Style.SelectionBackColor = GridColor
                dgvRow.Cells.Add(dgvImgCell)
                dgvTextCell = New DataGridViewTextBoxCell
                dgvTextCell.Value = oGroup.Name
                dgvTextCell.Style.Font = New Font("Arial", 8.25!, FontStyle.Bold)
                dgvTextCell.Style.BackColor = GridColor
                dgvTextCell.Style.SelectionForeColor = ForeColor
                dgvTextCell.Style.SelectionBackColor = GridColor
                dgvRow.Cells.Add(dgvTextCell)
                dgvTextCell = New DataGridViewTextBoxCell
                dgvTextCell.Value = ""
                dgvTextCell.Style.BackColor = GridColor
                dgvTextCell.Style.SelectionForeColor = ForeColor
                dgvTextCell.Style.SelectionBackColor = GridColor
                dgvRow.Cells.Add(dgvTextCell)
                Rows.Add(dgvRow)
            End If
            For nIndex As Integer = 0 To oSettings.Count - 1
                If oSettings.Item(nIndex).GroupID = oGroup.ID Then
                    If oSettings.Item(nIndex).Visible Then
                        dgvRow = New DataGridViewRow
                        dgvTextCell = New DataGridViewTextBoxCell
                        ' This stored setting ID is how MouseDown, Save and the editor handlers
                        ' map a row back to its setting.
                        dgvTextCell.Value = oSettings.Item(nIndex).ID
                        dgvRow.Cells.Add(dgvTextCell)
                        dgvImgCell = New DataGridViewImageCell
                        dgvImgCell.Value = My.Resources.PropertyImage
                        dgvRow.Cells.Add(dgvImgCell)
                        dgvTextCell = New DataGridViewTextBoxCell
                        dgvTextCell.Value = oSettings.Item(nIndex).Title
                        dgvRow.Cells.Add(dgvTextCell)
                        dgvTextCell = New DataGridViewTextBoxCell
                        ' A Nothing value leaves the cell empty. Colors go into Tag rather than
                        ' Value, so CellPainting can draw a swatch. Dates show as short date text.
                        ' Choice settings show the name of the option whose value matches as text;
                        ' a YesNo setting holding True shows "Yes" because CStr(True) is "True".
                        ' When no option matches, the cell is empty.
                        If Not IsNothing(oSettings.Item(nIndex).Value) Then
                            If GetControlType(oSettings.Item(nIndex)) = ControlType.ColorPicker Then
                                dgvTextCell.Tag = oSettings.Item(nIndex).Value
                            ElseIf GetControlType(oSettings.Item(nIndex)) = ControlType.DateTimePicker Then
                                dgvTextCell.Value = CDate(oSettings.Item(nIndex).Value).ToShortDateString
                            ElseIf GetControlType(oSettings.Item(nIndex)) = ControlType.ComboBox Then
                                dgvTextCell.Value = GetOptionText(nIndex, CStr(oSettings.Item(nIndex).Value))
                            Else
                                dgvTextCell.Value = oSettings.Item(nIndex).Value.ToString
                            End If
                        End If
                        dgvRow.Cells.Add(dgvTextCell)
                        Rows.Add(dgvRow)
                    End If
                End If
            Next nIndex
        Next oGroup

        If Rows.Count > 0 Then
            bIsLoaded = True
        End If

        Return bIsLoaded
    End Function

    ''' <summary>
    ''' Empties both lists but leaves the existing rows in the grid until LoadData runs again.
    ''' </summary>
    Public Sub Clear()
        oGroups.Clear()
        oSettings.Clear()
    End Sub

    ''' <summary>
    ''' Hides all four editors and clears the row selection. It does not reload the rows.
    ''' </summary>
    Public Sub Reset()
        Dim txt As TextBox = DirectCast(Controls.Item("TXT"), TextBox)
        Dim cbb As ComboBox = DirectCast(Controls.Item("CBB"), ComboBox)
        Dim dtp As DateTimePicker = DirectCast(Controls.Item("DTP"), DateTimePicker)
        Dim cfc As ColorPicker = DirectCast(Controls.Item("CLP"), ColorPicker)

        txt.Visible = False
        cbb.Visible = False
        dtp.Visible = False
        cfc.Visible = False
        ClearSelection()
    End Sub

    ''' <summary>
    ''' True when a setting with this key name exists, ignoring case. A failed GetSetting returns a
    ''' default Setting whose Name is Nothing, which is what the empty-name test catches.
    ''' </summary>
    Public Function IsSettingExisting(ByVal sName As String) As Boolean
        If Not String.IsNullOrEmpty(GetSetting(-1, sName).Name) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same test by ID. An ID of 0 or below falls through to a name lookup with an empty name, so
    ''' it reports False.
    ''' </summary>
    Public Function IsSettingExisting(ByVal nID As Integer) As Boolean
        If Not String.IsNullOrEmpty(GetSetting(nID).Name) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns the stored Value, or Nothing for an unknown name, because the default Setting that
    ''' GetSetting then returns has Value Nothing.
    ''' </summary>
    Public Function GetSettingValue(ByVal sName As String) As Object
        Dim oSetting As Setting = GetSetting(-1, sName)
        If Not IsNothing(oSetting) Then
            Return oSetting.Value
        End If
        Return Nothing
    End Function

    Public Function GetSettingValue(ByVal nID As Integer) As Object
        Dim oSetting As Setting = GetSetting(nID)
        If Not IsNothing(oSetting) Then
            Return oSetting.Value
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Maps a CLR type to a SettingType. Single and Double both map to Double. Nothing, or any type
    ''' not listed here such as Decimal, gives String. In VB, Date and System.DateTime name the same
    ''' type, so the two tests in that branch match alike.
    ''' </summary>
    Public Function GetSettingType(ByVal oType As Type) As SettingType
        Dim oSettingType As SettingType = SettingType.String
        If Not IsNothing(oType) Then
            If oType Is GetType(Integer) Then
                oSettingType = SettingType.Integer
            ElseIf oType Is GetType(Long) Then
                oSettingType = SettingType.Long
            ElseIf oType Is GetType(Single) Or oType Is GetType(Double) Then
                oSettingType = SettingType.Double
            ElseIf oType Is GetType(Boolean) Then
                oSettingType = SettingType.Boolean
            ElseIf oType Is GetType(DateTime) Or oType Is GetType(System.DateTime) Then
                oSettingType = SettingType.Date
            ElseIf oType Is GetType(Color) Then
                oSettingType = SettingType.Color
            End If
        End If
        Return oSettingType
    End Function

    ''' <summary>
    ''' Copies each value cell back into its setting by matching the hidden ID cell to the setting
    ''' ID. It returns False and changes nothing when LoadData has not built the four columns.
    ''' Hidden settings have no row and keep their Value. Values come back in the form the grid
    ''' holds them: the Color from Tag, the matching option's Value as a String for choices (a YesNo
    ''' cell showing "Yes" stores "True"), and the raw cell value otherwise.
    ''' </summary>
    Public Function Save() As Boolean
        Dim bIsSaved As Boolean = False
        If Columns.Count = 4 Then
            For nIndex As Integer = 0 To oSettings.Count - 1
                For Each dgvRow As DataGridViewRow In Rows
                    ' Setting IDs from AddSetting start at 1, so header rows holding 0 do not
                    ' match. The inner loop stops at the first matching row.
                    If dgvRow.Cells.Item(0).Value = oSettings.Item(nIndex).ID Then
                        Dim oSetting As Setting = oSettings.Item(nIndex)
                        If GetControlType(oSettings.Item(nIndex)) = ControlType.ColorPicker Then
                            oSetting.Value = dgvRow.Cells.Item(3).Tag
                        ElseIf GetControlType(oSettings.Item(nIndex)) = ControlType.ComboBox Then
                            oSetting.Value = GetOptionValue(nIndex, CStr(dgvRow.Cells.Item(3).Value))
                        Else
                            oSetting.Value = dgvRow.Cells.Item(3).Value
                        End If
                        oSettings.Item(nIndex) = oSetting
                        Exit For
                    End If
                Next dgvRow
            Next nIndex
            bIsSaved = True
        End If
        Return bIsSaved
    End Function

    ''' <summary>
    ''' Returns the ID of the first setting whose Name equals sName ignoring case, or -1 for an
    ''' empty name or no match.
    ''' </summary>
    Private Function GetSettingID(Optional ByVal sName As String = "") As Integer
        Dim nID As Integer = -1
        If Not String.IsNullOrEmpty(sName) Then
            For Each oSetting As Setting In oSettings
                If String.Compare(oSetting.Name, sName, True) = 0 Then
                    nID = oSetting.ID
                    Exit For
                End If
            Next oSetting
        End If
        Return nID
    End Function

    ''' <summary>
    ''' Looks up by ID when nSettingID is 1 or more, otherwise by name; ID 3, for example, reads
    ''' index 2. When nothing is found it returns Nothing, which for this Structure is a default
    ''' Setting with ID 0 and Name Nothing. That is why the handlers test ID &gt; 0.
    ''' </summary>
    Private Function GetSetting(Optional ByVal nSettingID As Integer = -1, Optional ByVal sName As String = "") As Setting
        Dim nIndex As Integer = nSettingID - 1
        If nIndex < 0 Then
            nIndex = GetSettingID(sName) - 1
        End If
        If nIndex >= 0 AndAlso nIndex < oSettings.Count Then
            Return oSettings.Item(nIndex)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Chooses the editor for a setting. The combo test comes first, so any setting with two or
    ''' more options gets the combo box, even a Date or Color one. A single option is not enough,
    ''' and a String setting with one option stays on the text box.
    ''' </summary>
    Private Function GetControlType(ByVal oSetting As Setting) As ControlType
        Dim oControlType As ControlType = ControlType.TextBox
        If Not IsNothing(oSetting) Then
            If oSetting.Type = SettingType.Boolean Or oSetting.Type = SettingType.YesNo Or oSetting.Type = SettingType.OnOff _
                Or (Not IsNothing(oSetting.Options) AndAlso oSetting.Options.Count > 1) Then
                oControlType = ControlType.ComboBox
            ElseIf oSetting.Type = SettingType.Date Then
                oControlType = ControlType.DateTimePicker
            ElseIf oSetting.Type = SettingType.Color Then
                oControlType = ControlType.ColorPicker
            End If
        End If
        Return oControlType
    End Function

    ''' <summary>
    ''' Reads the current value cell in the form the given editor needs. Any conversion failure,
    ''' such as ToString on an empty cell or CDate on text that is not a date, is swallowed and
    ''' gives Nothing.
    ''' </summary>
    Private Function GetCellValue(ByVal oType As ControlType) As Object
        Dim oControlValue As Object = Nothing
        If Not IsNothing(m_gvCell) Then
            Try
                Select Case oType
                    Case ControlType.ComboBox
                        oControlValue = m_gvCell.Value.ToString
                    Case ControlType.DateTimePicker
                        oControlValue = CDate(m_gvCell.Value)
                    Case ControlType.ColorPicker
                        oControlValue = CType(m_gvCell.Tag, Color)
                    Case Else
                        oControlValue = m_gvCell.Value.ToString
                End Select
            Catch ex As Exception

            End Try
        End If
        Return oControlValue
    End Function

    ''' <summary>
    ''' Maps an option's display name back to its Value as text, ignoring case. Returns an empty
    ''' string for an index out of range, a setting without options, or no match.
    ''' </summary>
    Private Function GetOptionValue(ByVal nIndex As Integer, ByVal sName As String) As String
        Dim sValue As String = String.Empty
        If nIndex < oSettings.Count And nIndex >= 0 Then
            Dim oOption As [Option]
            Dim oSetting As Setting = oSettings(nIndex)
            If Not IsNothing(oSetting.Options) Then
                For Each oOption In oSettings(nIndex).Options
                    If String.Compare(oOption.Name, sName, True) = 0 Then
                        sValue = CStr(oOption.Value)
                        Exit For
                    End If
                Next oOption
            End If
        End If
        Return sValue
    End Function

    ''' <summary>
    ''' Reverse of GetOptionValue: finds the option whose Value, as text, equals sValue ignoring
    ''' case, and returns its Name, or an empty string when none matches.
    ''' </summary>
    Private Function GetOptionText(ByVal nIndex As Integer, ByVal sValue As String) As String
        Dim sName As String = String.Empty
        If nIndex < oSettings.Count And nIndex >= 0 Then
            Dim oOption As [Option]
            Dim oSetting As Setting = oSettings(nIndex)
            If Not IsNothing(oSetting.Options) Then
                For Each oOption In oSettings(nIndex).Options
                    If String.Compare(CStr(oOption.Value), sValue, True) = 0 Then
                        sName = oOption.Name
                        Exit For
                    End If
                Next oOption
            End If
        End If
        Return sName
    End Function

    ''' <summary>
    ''' Reports the listed keys as handled, so the grid does not act on them: Tab and Enter do not
    ''' move the current cell, and Delete does nothing. Up, Down and all other keys go on to the
    ''' base handling.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Enter, Keys.Tab, Keys.Left, Keys.Right, Keys.PageDown, Keys.PageUp, Keys.Insert, Keys.Home, Keys.End, Keys.Delete
                Return True
            Case Else
                Return MyBase.ProcessCmdKey(msg, keyData)
        End Select
    End Function

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
    End Sub

    ''' <summary>
    ''' Suppresses the focus rectangle the grid would otherwise draw around the current cell.
    ''' </summary>
    Protected Overrides ReadOnly Property ShowFocusCues() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Owner-draws value cells whose Tag holds a Color, with a swatch at the left and the color's
    ''' name beside it. Setting e.Handled skips all default painting, grid lines included, which is
    ''' why the bottom and right lines are drawn here by hand.
    ''' </summary>
    Private Sub OptionList_CellPainting(ByVal sender As Object, ByVal e As DataGridViewCellPaintingEventArgs) Handles Me.CellPainting
        If e.ColumnIndex = m_nValueIndex AndAlso e.RowIndex >= 0 Then
            If (e.PaintParts And DataGridViewPaintParts.Background) = DataGridViewPaintParts.Background Then
                Dim oTag As Object = Me.Item(e.ColumnIndex, e.RowIndex).Tag
                If Not IsNothing(oTag) AndAlso Not IsDBNull(oTag) AndAlso oTag.GetType.IsAssignableFrom(GetType(Color)) Then
                    'Draw a color box in the desired position
                    Dim recRectangle As Rectangle = e.CellBounds
                    Dim recRectBox As New Rectangle
                    Dim recRectName As New RectangleF
                    recRectBox.X = recRectangle.X + 2
                    recRectBox.Y = recRectangle.Y + 2
                    ' Example: a 100 by 22 cell gives a 20 by 16 swatch at offset (2, 2). The name
                    ' area then runs from 26 pixels in to 2 pixels short of the right edge.
                    Dim recBoxSize As New Size(CInt(recRectangle.Width / 5), recRectangle.Height - 6)
                    recRectBox.Size = recBoxSize
                    ' Name rectangle is the "rest" of the cell
                    recRectName = RectangleF.FromLTRB(recRectBox.Right + 4, _
                     recRectBox.Top, recRectangle.Right - 2, _
                       recRectBox.Bottom)

                    'Reset the cell to get rid of default text rendering
                    Using oBackBrush As New SolidBrush(e.CellStyle.BackColor)
                        e.Graphics.FillRectangle(oBackBrush, e.CellBounds)
                    End Using
                    Using oGridPen As New Pen(Me.GridColor)
                        e.Graphics.DrawLine(oGridPen, e.CellBounds.Left, e.CellBounds.Bottom - 1, e.CellBounds.Right - 1, e.CellBounds.Bottom - 1)
                        e.Graphics.DrawLine(oGridPen, e.CellBounds.Right - 1, e.CellBounds.Top, e.CellBounds.Right - 1, e.CellBounds.Bottom)
                    End Using

                    'Draw filled rectangle for the color
                    Dim oColor As Object = oTag
                    Dim oBrush As New System.Drawing.SolidBrush(oColor)
                    e.Graphics.FillRectangle(oBrush, recRectBox)

                    'Draw a border around the color
                    e.Graphics.DrawRectangle(Pens.Black, recRectBox)

                    'Draw the name of the color in the cell's style font
                    'and formatted to leave a space from the color box
                    oColor = oTag
                    Dim oNewColor As Color = CType(oColor, Color)

                    Dim f As New StringFormat()
                    f.LineAlignment = StringAlignment.Center
                    e.Graphics.DrawString(oNewColor.Name.ToString(), e.CellStyle.Font, Brushes.Black, recRectName, f)

                    'Dispose of the brush
                    oBrush.Dispose()

                    'Tell windows not to perform the default painting
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts an edit: it finds the clicked row, hides every editor and, for a setting row (ID
    ''' above 0), loads the current cell value into the matching editor and places it over the value
    ''' cell. A click on a header row only hides the editors; a click outside any row does nothing.
    ''' </summary>
    Private Sub OptionList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Dim oHitTest As DataGridView.HitTestInfo = HitTest(e.X, e.Y)
        If Not IsNothing(oHitTest) AndAlso oHitTest.RowIndex > -1 And oHitTest.RowIndex <> NewRowIndex Then
            Dim oCell As DataGridViewCell = Me.Item(0, oHitTest.RowIndex)
            Dim oSetting As Setting = GetSetting(CInt(oCell.Value))
            m_gvCell = Me.Item(3, oHitTest.RowIndex)  ' Hardcoded
            Dim txt As TextBox = DirectCast(Controls.Item("TXT"), TextBox)
            Dim cbb As ComboBox = DirectCast(Controls.Item("CBB"), ComboBox)
            Dim dtp As DateTimePicker = DirectCast(Controls.Item("DTP"), DateTimePicker)
            Dim clp As ColorPicker = DirectCast(Controls.Item("CLP"), ColorPicker)
            txt.Visible = False
            cbb.Visible = False
            dtp.Visible = False
            clp.Visible = False
            If oCell.Value > 0 Then
                Dim oControlType As ControlType = GetControlType(oSetting)
                Dim oControl As Control = Nothing
                Select Case oControlType
                    Case ControlType.ComboBox
                        ' The items are rebuilt on each click from the setting's options. The
                        ' entry whose text equals the cell's display name is preselected, or none
                        ' when no name matches (index -1). Assigning SelectedIndex can raise
                        ' SelectedValueChanged, so ComboBox_SelectedValueChanged may run here
                        ' before the list is shown, writing the same name back to the cell and,
                        ' with AutoSave, the option's value to the setting.
                        cbb.Items.Clear()
                        If oSetting.Options.Count > 0 Then
                            For Each oOption As [Option] In oSetting.Options
                                cbb.Items.Add(New Objects.ListItem(oOption.Name, oOption.Value))
                            Next oOption
                            cbb.SelectedIndex = cbb.FindStringExact(CStr(Me.GetCellValue(ControlType.ComboBox)))
                        End If
                        oControl = cbb
                    Case ControlType.DateTimePicker
                        ' An empty or non-date cell gives Nothing, which CDate turns into the
                        ' minimum Date. That is below the picker's MinDate, so the picker keeps
                        ' its previous value instead of throwing on the assignment.
                        Dim dValue As Date = CDate(Me.GetCellValue(ControlType.DateTimePicker))
                        If dValue >= dtp.MinDate Then dtp.Value = dValue
                        oControl = dtp
                    Case ControlType.ColorPicker
                        ' An empty Tag gives Nothing, which converts to an empty Color.
                        clp.Color = CType(Me.GetCellValue(ControlType.ColorPicker), Color)
                        oControl = clp
                    Case Else
                        txt.Text = CStr(Me.GetCellValue(ControlType.TextBox))
                        txt.SelectionStart = txt.TextLength
                        oControl = txt
                End Select
                If Not IsNothing(oControl) And oHitTest.RowIndex > -1 And oHitTest.RowIndex <> NewRowIndex Then
                    If Me.Item(0, oHitTest.RowIndex).Value > 0 Then
                        m_gvCell.OwningRow.Selected = True
                        m_gvCell.ReadOnly = True
                        SendKeys.Send("{F2}")
                        ' Passing True for cutOverflow clips the rectangle to the visible part of
                        ' the cell, so a row partly scrolled out gets a correspondingly smaller
                        ' editor.
                        Dim recDisplay As Rectangle = GetCellDisplayRectangle(3, oHitTest.RowIndex, True)
                        oControl.Location = recDisplay.Location
                        oControl.Size = recDisplay.Size
                        oControl.Visible = True
                        oControl.Focus()
                        ' The list or color dropdown opens at once only when the click landed on
                        ' the value column. A click on the title just shows the editor closed.
                        If oHitTest.ColumnIndex = 3 Then
                            If oControlType = ControlType.ColorPicker Then
                                clp.ShowDropDown()
                            ElseIf oControlType = ControlType.ComboBox Then
                                cbb.DroppedDown = True
                            End If
                        End If
                        If oControlType = ControlType.TextBox Then txt.SelectAll()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the open editor aligned with its value cell while scrolling. When the row leaves the
    ''' view, the display rectangle is empty, so the editor shrinks to nothing at the top-left
    ''' corner until the row scrolls back.
    ''' </summary>
    Private Sub OptionList_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles Me.Scroll
        Dim oControl As Control = Nothing
        Dim txt As TextBox = DirectCast(Controls.Item("TXT"), TextBox)
        Dim cbb As ComboBox = DirectCast(Controls.Item("CBB"), ComboBox)
        Dim dtp As DateTimePicker = DirectCast(Controls.Item("DTP"), DateTimePicker)
        Dim cfc As ColorPicker = DirectCast(Controls.Item("CLP"), ColorPicker)
        If txt.Visible Then
            oControl = txt
        ElseIf cbb.Visible Then
            oControl = cbb
        ElseIf dtp.Visible Then
            oControl = dtp
        ElseIf cfc.Visible Then
            oControl = cfc
        End If
        If Not IsNothing(oControl) AndAlso oControl.Visible Then
            Dim oRectangle As Rectangle = GetCellDisplayRectangle(m_nValueIndex, m_gvCell.RowIndex, True)
            oControl.Location = oRectangle.Location
            oControl.Size = oRectangle.Size
        End If
    End Sub

    ''' <summary>
    ''' Validates and commits the text when the text box loses focus. On bad input it shows a
    ''' message and puts focus back, keeping the editor open until the text passes.
    ''' </summary>
    Private Sub TextBox_Leave(ByVal sender As Object, ByVal e As EventArgs)
        Dim txt As TextBox = DirectCast(sender, TextBox)
        If Not IsNothing(txt) AndAlso Not IsNothing(m_gvCell) AndAlso (m_gvCell.RowIndex > -1 And m_gvCell.RowIndex <> NewRowIndex) Then
            Dim oSetting As Setting = GetSetting(CInt(Me.Item(0, m_gvCell.RowIndex).Value))
            If Not IsNothing(oSetting) Then
                Dim bIsValid As Boolean = True
                ' Empty text skips the conversion, so the cell keeps its previous value. Empty
                ' text is rejected only by the Required check below, and only for visible
                ' settings.
                If txt.TextLength > 0 Then
                    Select Case oSetting.Type
                        Case SettingType.Integer
                            ' Integer and Long accept text that IsNumeric accepts as long as
                            ' it has no "." and fits the type; e.g. "12.0" is rejected.
                            If Not IsNumeric(txt.Text) Or txt.Text.IndexOf(".") <> -1 Then
                                bIsValid = False
                            Else
                                Try
                                    ' The cell receives the converted number. For example,
                                    ' "3000000000" overflows Integer and is rejected here, but it
                                    ' is accepted for a Long setting.
                                    m_gvCell.Value = CInt(txt.Text)
                                Catch ex As OverflowException
                                    bIsValid = False
                                End Try
                            End If
                        Case SettingType.Long
                            If Not IsNumeric(txt.Text) Or txt.Text.IndexOf(".") <> -1 Then
                                bIsValid = False
                            Else
                                Try
                                    m_gvCell.Value = CLng(txt.Text)
                                Catch ex As OverflowException
                                    bIsValid = False
                                End Try
                            End If
                        Case SettingType.Double
                            If Not IsNumeric(txt.Text) Then
                                bIsValid = False
                            Else
                                m_gvCell.Value = CDbl(txt.Text)
                            End If
                        Case Else
                            m_gvCell.Value = txt.Text
                    End Select
                End If
                If oSetting.Required And oSetting.Visible And String.IsNullOrEmpty(txt.Text) Then
                    bIsValid = False
                End If
                If Not bIsValid Then
                    MessageBox.Show("Invalid Value!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txt.SelectAll()
                    txt.Focus()
                Else
                    If m_bAutoSave Then
                        ' AutoSave stores the raw text, not the converted number, so an Integer
                        ' setting holds the String "42" while its cell holds 42.
                        oSetting.Value = txt.Text
                        oSettings(oSetting.ID - 1) = oSetting
                    End If
                    txt.Visible = False
                    m_gvCell.OwningRow.Selected = False
                    Me.Update()  'Refresh the grid view
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Commits a combo choice: the cell shows the option's Name and, with AutoSave, the setting
    ''' takes the option's Value as stored, such as the Boolean True for a YesNo setting, where Save
    ''' would store it as text. Because DropDownClosed also calls this handler, closing the list
    ''' without a change just hides the combo.
    ''' </summary>
    Private Sub ComboBox_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim cbb As ComboBox = DirectCast(sender, ComboBox)
        If Not IsNothing(cbb) AndAlso Not IsNothing(m_gvCell) AndAlso (m_gvCell.RowIndex > -1 And m_gvCell.RowIndex <> NewRowIndex) Then
            Dim oSetting As Setting = GetSetting(CInt(Me.Item(0, m_gvCell.RowIndex).Value))
            ' A failed lookup returns a default Setting with ID 0, which this test skips.
            If oSetting.ID > 0 Then
                If m_bAutoSave AndAlso cbb.SelectedIndex >= 0 Then
                    oSetting.Value = CType(cbb.Items(cbb.SelectedIndex), Objects.ListItem).Value
                    oSettings(oSetting.ID - 1) = oSetting
                End If
                cbb.Visible = False
                If cbb.SelectedIndex >= 0 Then
                    m_gvCell.Value = CType(cbb.Items(cbb.SelectedIndex), Objects.ListItem).Name
                End If
                m_gvCell.OwningRow.Selected = False
                Me.Update()  'Refresh the grid view
            End If
        End If
    End Sub

    ''' <summary>
    ''' Commits a date as soon as the picker's value changes, storing short date text in the cell
    ''' and, with AutoSave, in the setting. Assigning dtp.Value in MouseDown can raise this event
    ''' too, hiding the picker just before MouseDown shows it again.
    ''' </summary>
    Private Sub DateTimePicker_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim dtp As DateTimePicker = DirectCast(sender, DateTimePicker)
        If Not IsNothing(dtp) AndAlso Not IsNothing(m_gvCell) AndAlso (m_gvCell.RowIndex > -1 And m_gvCell.RowIndex <> NewRowIndex) Then
            Dim oSetting As Setting = GetSetting(CInt(Me.Item(0, m_gvCell.RowIndex).Value))
            If oSetting.ID > 0 Then
                If m_bAutoSave Then
                    oSetting.Value = dtp.Value.ToShortDateString
                    oSettings(oSetting.ID - 1) = oSetting
                End If
                dtp.Visible = False
                m_gvCell.Value = dtp.Value.ToShortDateString
                m_gvCell.OwningRow.Selected = False
                Me.Update()  'Refresh the grid view
            End If
        End If
    End Sub

    ''' <summary>
    ''' Commits a color: the Color goes into the cell's Tag, where CellPainting draws it and Save
    ''' reads it, and the cell text is blanked so only the drawn swatch and name show.
    ''' </summary>
    Private Sub ColorPicker_ColorChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim clp As ColorPicker = DirectCast(sender, ColorPicker)
        If Not IsNothing(clp) AndAlso Not IsNothing(m_gvCell) AndAlso (m_gvCell.RowIndex > -1 And m_gvCell.RowIndex <> NewRowIndex) Then
            Dim oSetting As Setting = GetSetting(CInt(Me.Item(0, m_gvCell.RowIndex).Value))
            If oSetting.ID > 0 Then
                If m_bAutoSave Then
                    oSetting.Value = clp.Color
                    oSettings(oSetting.ID - 1) = oSetting
                End If
                clp.Visible = False
                m_gvCell.Tag = clp.Color
                m_gvCell.Value = ""
                m_gvCell.OwningRow.Selected = False
                Me.Update()  'Refresh the grid view
            End If
        End If
    End Sub

    ''' <summary>
    ''' Kinds of value a setting holds. YesNo and OnOff differ from Boolean only in the option
    ''' labels AddSetting gives them.
    ''' </summary>
    Public Enum SettingType
        [String]
        [Integer]
        [Long]
        [Double]
        [Date]
        [Boolean]
        [YesNo] 'Same as Boolean
        [OnOff] 'Same as Boolean
        [Color]
    End Enum

    ''' <summary>
    ''' Editor overlays that GetControlType can choose; each maps to one hidden child control
    ''' created in the constructor.
    ''' </summary>
    Public Enum ControlType
        [TextBox]
        [ComboBox]
        [DateTimePicker]
        [ColorPicker]
    End Enum

    ''' <summary>
    ''' Group header matched to settings through their GroupID. As a Structure, an item changed
    ''' after reading it from Groups must be written back.
    ''' </summary>
    Public Structure Group
        Public ID As Integer
        Public Name As String
        Public Visible As Boolean
    End Structure

    ''' <summary>
    ''' One choice in a combo list. It is a class, so an Option added to a list is shared by
    ''' reference rather than copied.
    ''' </summary>
    Public Class [Option]
        Public Name As String
        Public Value As Object
        Public Sub New(Optional ByVal sName As String = "", Optional ByVal oValue As Object = Nothing)
            Name = sName
            Value = oValue
        End Sub
    End Class

    ''' <summary>
    ''' One setting. ID doubles as list position plus one, GroupID ties it to a Group's ID, Options
    ''' drives the combo, and Value holds whatever type was last written to it.
    ''' </summary>
    Public Structure Setting
        Public ID As Integer
        Public Name As String
        Public Title As String
        Public Required As Boolean
        Public Visible As Boolean
        Public Options As List(Of [Option])
        Public Value As Object
        Public Type As SettingType
        Public GroupID As Integer
    End Structure
End Class
