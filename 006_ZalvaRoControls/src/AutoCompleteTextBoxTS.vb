' A tool strip text box that drops down a grid of rows from a DataTableEx whose values start with
' the typed text. KeyPress sets a flag so the next TextChanged runs Search, which filters the
' table, copies the remaining rows into the grid and shows it; text changes without a key press
' hide the grid instead. The grid only appears after Initialize gives it a parent. Picking a row
' by click or Enter copies its first column into the text, hides the grid and raises
' SelectionChanged.
Imports System.Collections.Generic
Imports Microsoft.VisualBasic
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Data
Imports ZalvaRo.Data

Public Class AutoCompleteTextBoxTS
    Inherits ToolStripTextBox

#Region "Private Attributes"
    Private m_oList As ReportList
    Private m_dtData As DataTableEx
    Private m_bAutoComplete As Boolean
    Private m_bIsFocused As Boolean
    ''' <summary>
    ''' Arms click-to-search: the first click only sets it, later clicks re-run Search, and
    ''' HideDropDown clears it.
    ''' </summary>
    Private m_bIsClicked As Boolean
    ''' <summary>
    ''' Set by KeyPress and consumed by the TextChanged that follows, so only typed text triggers a
    ''' search.
    ''' </summary>
    Private m_bIsKeyPressed As Boolean
    ''' <summary>
    ''' Set by SetTextBoxFocus; the next Leave refocuses the text box once and clears it.
    ''' </summary>
    Private m_bIsTextFocused As Boolean
#End Region

#Region "Constructors"
    Public Sub New()
        m_bAutoComplete = True
        m_bIsFocused = False
        m_bIsClicked = False
        m_bIsKeyPressed = False
        m_bIsTextFocused = False

        m_oList = New ReportList
        m_oList.Visible = False
        m_oList.RowHeadersVisible = False
        m_oList.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        m_oList.HoverSelection = True
        m_oList.Sortable = False
        ' The grid starts at the text box's own size until DropDownWidth or DropDownHeight change
        ' it.
        m_oList.Width = Me.Width
        m_oList.Height = Me.Height
        m_oList.ScrollBars = ScrollBars.Vertical

        AddHandler m_oList.Leave, AddressOf List_Leave
        AddHandler m_oList.CellMouseClick, AddressOf List_CellMouseClick
        AddHandler m_oList.KeyDown, AddressOf List_KeyDown
    End Sub
#End Region

#Region "Properties"
    Public Property DataSource As DataTableEx
        Get
            Return m_dtData
        End Get
        Set(ByVal value As DataTableEx)
            m_dtData = value

            ' Assigning a source rebuilds the grid columns from the table's columns; nothing is
            ' added for Nothing. Column 0 is bold because its value is what a selection copies
            ' into the text.
            m_oList.Clear()
            If Not IsNothing(m_dtData) Then
                For nCol As Integer = 0 To m_dtData.Columns.Count - 1
                    Dim oStyle As ReportList.CellStyle = Nothing
                    If nCol = 0 Then oStyle = New ReportList.CellStyle(FontStyle.Bold)
                    m_oList.AddColumn(m_dtData.Columns(nCol).ColumnName, ReportList.ColumnType.Label, m_dtData.Columns(nCol).DataType, 0, False, oStyle)
                Next
            End If
        End Set
    End Property

    Public Property AutoComplete As Boolean
        Get
            Return m_bAutoComplete
        End Get
        Set(ByVal value As Boolean)
            m_bAutoComplete = value
        End Set
    End Property

    Public Property DropDownWidth As Integer
        Get
            Return m_oList.Width
        End Get
        Set(ByVal value As Integer)
            m_oList.Width = value
        End Set
    End Property

    Public Property DropDownHeight As Integer
        Get
            Return m_oList.Height
        End Get
        Set(ByVal value As Integer)
            m_oList.Height = value
        End Set
    End Property

    Public Property ShowHeaders As Boolean
        Get
            Return m_oList.RowHeadersVisible
        End Get
        Set(ByVal value As Boolean)
            m_oList.RowHeadersVisible = value
        End Set
    End Property
#End Region

#Region "Events"
    Public Event SelectionChanged()
#End Region

#Region "Initialization"
    Public Sub Initialize(ByRef oControl As Control)
        ' After this the grid's parent is oControl, which is what ShowDropDown and IsDroppedDown
        ' check for.
        Me.Control.Controls.Add(m_oList)
        m_oList.Parent = oControl
    End Sub
#End Region

#Region "Operators"
    Public Overrides Function GetPreferredSize(ByVal constrainingSize As Size) As Size
        ' Mono sizes a tool strip text box by its text (0 wide while empty), so the set width is
        ' kept as its least.
        Dim oSize As Size = MyBase.GetPreferredSize(constrainingSize)
        Return New Size(Math.Max(oSize.Width, Me.Width), oSize.Height)
    End Function

    Public Sub ShowDropDown(Optional ByVal bFocus As Boolean = False)
        ' Nothing shows for empty text, with AutoComplete off, or before Initialize.
        If m_bAutoComplete AndAlso Not String.IsNullOrEmpty(Me.Text) AndAlso Not IsNothing(m_oList.Parent) Then
            m_oList.Redraw()
            ' The grid sits below the box, e.g. Bounds.Bottom 25 and Height 22 give y = 25 + 22 -
            ' 3 = 44.
            m_oList.Location = New Point(Me.Bounds.Left, Me.Bounds.Bottom + Me.Height - 3)
            m_oList.Show()
            If bFocus Then
                m_oList.Focus()
                ' With bFocus the first row is preselected, so the Down key lands on a result at
                ' once.
                If m_oList.Rows.Count > 0 Then m_oList.SetSelection(0)
            End If
            m_oList.BringToFront()
        End If
    End Sub

    Public Sub HideDropDown(Optional ByVal bFocusText As Boolean = True)
        If IsDroppedDown() Then
            m_oList.SendToBack()
            m_oList.Hide()
            m_bIsFocused = False
            m_bIsClicked = False
            If bFocusText Then SetTextBoxFocus()
        End If
    End Sub

    Public Function IsDroppedDown() As Boolean
        If Not IsNothing(m_oList.Parent) AndAlso m_oList.Visible = True Then
            Return True
        End If
        Return False
    End Function

    Public Function IsDropDownFocused() As Boolean
        If IsDroppedDown() AndAlso m_oList.IsFocused Then
            Return True
        End If
        Return False
    End Function

    Public Sub SetColumnWidth(ByVal nColumnIndex As Integer, ByVal nWidth As Double, Optional ByVal bIsRelative As Boolean = True)
        m_oList.SetColumnWidth(nColumnIndex, nWidth, bIsRelative)
    End Sub
#End Region

#Region "Event Handlers"
    Private Sub AutoCompleteTextBoxTS_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        ' The flag is reset on every change, so only the change directly after a KeyPress
        ' searches.
        If m_bIsKeyPressed Then Search() Else HideDropDown()
        m_bIsKeyPressed = False
    End Sub

    Private Sub AutoCompleteTextBoxTS_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        m_bIsFocused = True
    End Sub

    Private Sub AutoCompleteTextBoxTS_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        ' Focus moving into the grid keeps it open; any other leave hides it without pulling focus
        ' back.
        If Not IsDropDownFocused() Then HideDropDown(False)
        If m_bIsTextFocused Then
            SetTextBoxFocus()
            m_bIsTextFocused = False
        End If
    End Sub

    Private Sub List_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Leaving the grid back to the text box keeps it open; leaving elsewhere hides it.
        If Not Me.Focused Then HideDropDown(False)
    End Sub

    Private Sub AutoCompleteTextBoxTS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        ' The first click only arms the flag; a click while the text box already has focus re-runs
        ' the search.
        If TextBox.Focused AndAlso m_bIsClicked Then Search()
        m_bIsClicked = True
    End Sub

    Private Sub AutoCompleteTextBoxTS_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Down moves into an open grid and selects its first row, or searches with bFocus so the
        ' grid opens focused. Up and Enter just close the grid.
        If e.KeyCode = Keys.Down Then
            e.SuppressKeyPress = True
            If IsDroppedDown() Then
                m_oList.Focus()
                If m_oList.Rows.Count > 0 Then m_oList.SetSelection(0)
            Else
                Search(True)
            End If
        ElseIf e.KeyCode = Keys.Up Then
            e.SuppressKeyPress = True
            HideDropDown()
        ElseIf e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            HideDropDown()
        End If
    End Sub

    Private Sub AutoCompleteTextBoxTS_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        m_bIsKeyPressed = True
    End Sub

    Private Sub List_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        ' Header clicks report index -1, so only clicks on real cells select.
        If e.ColumnIndex >= 0 And e.RowIndex >= 0 Then
            ' Assigning Text fires TextChanged without a key press, which also calls HideDropDown
            ' before the explicit call below.
            Me.Text = m_oList.GetSelectedValueByIndex(0)
            HideDropDown()
            RaiseEvent SelectionChanged()
        End If
    End Sub

    Private Sub List_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            Me.Text = m_oList.GetSelectedValueByIndex(0)
            HideDropDown()
            RaiseEvent SelectionChanged()
        ElseIf e.KeyCode = Keys.Up And m_oList.GetSelectedIndex() <= 0 Then
            HideDropDown()
        End If
    End Sub
#End Region

#Region "Helper Functions"
    Private Sub SetTextBoxFocus()
        ' The caret goes to the end before focusing, so further typing appends to the current
        ' text.
        TextBox.SelectionStart = TextBox.TextLength
        TextBox.ScrollToCaret()
        TextBox.Focus()
        m_bIsTextFocused = True
    End Sub

    Private Sub Search(Optional ByVal bFocus As Boolean = False)
        If m_bAutoComplete Then
            If Not String.IsNullOrEmpty(Me.Text) AndAlso Not IsNothing(m_dtData) Then
                ' Each search calls ResetData and then filters with StartsWith over every column
                ' name; the rows left in m_dtData are what the grid shows.
                m_dtData.ResetData()
                Dim lstColumnNames As List(Of String) = New List(Of String)
                For Each oColumn As DataColumn In m_dtData.Columns
                    lstColumnNames.Add(oColumn.ColumnName)
                Next
                m_dtData.Search(Me.Text, DataTableEx.FindType.StartsWith, lstColumnNames)

                ' No matching rows empties the grid and closes it instead of showing an empty
                ' list.
                If Not IsNothing(m_dtData) AndAlso m_dtData.Rows.Count > 0 Then
                    m_oList.Rows.Clear()
                    For Each oRow As DataRow In m_dtData.Rows
                        m_oList.AddRow(oRow)
                    Next
                    ShowDropDown(bFocus)
                Else
                    m_oList.Rows.Clear()
                    HideDropDown()
                End If
            Else
                ' Empty text or no DataSource closes the grid; with AutoComplete off nothing
                ' happens at all.
                HideDropDown()
            End If
        End If
    End Sub
#End Region

End Class
