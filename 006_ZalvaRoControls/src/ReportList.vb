Imports System.ComponentModel
Imports System.Drawing.Drawing2D

#Region "Extended DataGrid View"
''' <summary>
''' AddRowValue appends cells to a new row in call order, so the column index it is given only picks
''' the cell class. For cells to line up with columns, each value must match the type its column
''' expects. Type tests throughout use column.GetType.IsAssignableFrom(X), which is true when the
''' column's class is X or one of X's base classes. For example, a DataGridViewParameterColumn fails
''' the DataGridViewButtonColumn test and reaches its own branch.
''' </summary>
Public Class ReportList
    Inherits DataGridView

#Region "Nested classes"
    ''' <summary>
    ''' Orders grid rows by the text of one cell. The column index and direction are Shared fields,
    ''' so constructing any RowComparer changes them for every instance at once.
    ''' </summary>
    Private Class RowComparer
        Implements System.Collections.IComparer

        ''' <summary>
        ''' Index into each row's Cells that Compare reads; it is set by the most recent constructor
        ''' call.
        ''' </summary>
        Private Shared _sortColumn As Integer = 0
        ''' <summary>
        ''' Multiplier applied to the text comparison: 1 keeps the order and -1 reverses it.
        ''' </summary>
        Private Shared _sortOrderModifier As Integer = 1

        ''' <summary>
        ''' Only Descending and Ascending change the modifier. SortOrder.None leaves whatever the
        ''' previous construction set, so a None comparer built after a Descending one still sorts
        ''' descending.
        ''' </summary>
        Public Sub New(ByVal column As Integer, ByVal order As System.Windows.Forms.SortOrder)
            ReportList.RowComparer._sortColumn = column

            If order = System.Windows.Forms.SortOrder.Descending Then
                ReportList.RowComparer._sortOrderModifier = -1
            ElseIf order = System.Windows.Forms.SortOrder.Ascending Then
                ReportList.RowComparer._sortOrderModifier = 1
            End If
        End Sub

        ''' <summary>
        ''' Both arguments must be DataGridViewRow, and both cells must hold a value, because
        ''' Value.ToString is called directly; a cell holding Nothing raises a
        ''' NullReferenceException.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim relationshipX As DataGridViewRow = CType(x, DataGridViewRow)
            Dim relationshipY As DataGridViewRow = CType(y, DataGridViewRow)
            Dim nResult As Integer = 0

            ' This is a culture-aware text comparison, not a numeric one. Cells holding 10 and 9
            ' give "10" before "9", because '1' sorts before '9'.
            nResult = String.Compare(relationshipX.Cells(ReportList.RowComparer._sortColumn).Value.ToString, relationshipY.Cells(ReportList.RowComparer._sortColumn).Value.ToString)
            ' For example, a base result of -1 under a Descending comparer becomes 1, which moves
            ' the first row after the second.
            Return nResult * ReportList.RowComparer._sortOrderModifier
        End Function
    End Class

    ''' <summary>
    ''' Read-only column whose cells are DataGridViewLabelCell. Its Style is read by the grid's
    ''' CellFormatting handler, which uses it to colour positive and negative numbers, scale percent
    ''' values by 100, and show Boolean values as Yes or No.
    ''' </summary>
    Public Class DataGridViewLabelColumn
        Inherits System.Windows.Forms.DataGridViewColumn

        ''' <summary>
        ''' Stays Nothing unless AddColumn passes a CellStyle; CellFormatting skips sign colours and
        ''' percent scaling when it is Nothing.
        ''' </summary>
        Private _style As ReportList.CellStyle

        Public Sub New()
            ' The label cell passed here becomes the column's CellTemplate, so rows the grid
            ' creates on its own also get label cells.
            MyBase.New(New ReportList.DataGridViewLabelCell())

            Me._style = Nothing

            ' Read-only, so these cells never enter edit mode and never show an editing control.
            Me.ReadOnly = True
        End Sub

        Public Property Style() As ReportList.CellStyle
            Get
                Return Me._style
            End Get
            Set(ByVal value As ReportList.CellStyle)
                Me._style = value
            End Set
        End Property

        ''' <summary>
        ''' True only for the five ValueTypes tested here; a Short, Byte or String column gives
        ''' False, and CellFormatting then skips numeric colouring for it.
        ''' </summary>
        Public ReadOnly Property IsNumeric() As Boolean
            Get
                If ValueType Is GetType(Double) OrElse ValueType Is GetType(Single) OrElse ValueType Is GetType(Decimal) OrElse ValueType Is GetType(Long) OrElse ValueType Is GetType(Integer) Then
                    Return True
                End If
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Restricts the template to the label cell class; Nothing is accepted and passed straight
        ''' to the base.
        ''' </summary>
        Public Overrides Property CellTemplate() As System.Windows.Forms.DataGridViewCell
            Get
                Return MyBase.CellTemplate
            End Get
            Set(ByVal value As System.Windows.Forms.DataGridViewCell)
                ' The check runs value.GetType().IsAssignableFrom(label cell type), so it accepts
                ' the label cell class and its base classes, such as DataGridViewTextBoxCell, but
                ' rejects a class derived from the label cell.
                If Not value Is Nothing AndAlso Not value.GetType().IsAssignableFrom(GetType(ReportList.DataGridViewLabelCell)) Then
                    Throw New System.InvalidCastException("Must be a DataGridViewLabelCell")
                End If
                MyBase.CellTemplate = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Text cell that is only displayed, never edited. AddRowValue creates one per label column
    ''' value and copies the column's ValueType onto it.
    ''' </summary>
    Public Class DataGridViewLabelCell
        Inherits System.Windows.Forms.DataGridViewTextBoxCell
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Falls back to String only when no ValueType has been set; AddRowValue always sets it
        ''' from the column, so numeric label columns keep their numeric type for formatting.
        ''' </summary>
        Public Overrides ReadOnly Property ValueType() As Type
            Get
                If Not MyBase.ValueType Is Nothing Then
                    Return MyBase.ValueType
                Else
                    Return GetType(String)
                End If
            End Get
        End Property
        ''' <summary>
        ''' A row the grid adds itself starts with an empty string rather than Nothing.
        ''' </summary>
        Public Overrides ReadOnly Property DefaultNewRowValue() As Object
            Get
                Return String.Empty
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A combo cell that shows the DisplayMember of its DataSource table's row for its value, and
    ''' takes a chosen name back as that row's ValueMember. Mono's own combo cell shows the value
    ''' as it is, and can't parse a name.
    ''' </summary>
    Public Class DataGridViewListComboBoxCell
        Inherits System.Windows.Forms.DataGridViewComboBoxCell
        ''' <summary>
        ''' For example, with table rows ("Red", 1) and ("Blue", 2) and an Integer Value column, a
        ''' cell value of 2 displays as "Blue". A value found in no row, or one of another boxed
        ''' type such as Long 2, falls back to the base formatting.
        ''' </summary>
        Protected Overrides Function GetFormattedValue(ByVal value As Object, ByVal rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle, ByVal valueTypeConverter As System.ComponentModel.TypeConverter, ByVal formattedValueTypeConverter As System.ComponentModel.TypeConverter, ByVal context As DataGridViewDataErrorContexts) As Object
            ' The match uses Object.Equals, so the cell value must have the same runtime type as
            ' the table's Value column, which AddRowValue creates with the grid column's
            ' ValueType.
            Dim oRow As DataRow = FindRow(ValueMember, value)
            If IsNothing(oRow) Then Return MyBase.GetFormattedValue(value, rowIndex, cellStyle, valueTypeConverter, formattedValueTypeConverter, context)
            Return oRow.Item(DisplayMember)
        End Function
        ''' <summary>
        ''' The reverse lookup: the chosen display text "Blue" is matched against the Name column
        ''' and stored back as its Value, 2.
        ''' </summary>
        Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As DataGridViewCellStyle, ByVal formattedValueTypeConverter As System.ComponentModel.TypeConverter, ByVal valueTypeConverter As System.ComponentModel.TypeConverter) As Object
            Dim oRow As DataRow = FindRow(DisplayMember, formattedValue)
            If IsNothing(oRow) Then Return MyBase.ParseFormattedValue(formattedValue, cellStyle, formattedValueTypeConverter, valueTypeConverter)
            Return oRow.Item(ValueMember)
        End Function
        ''' <summary>
        ''' Scans the rows in order and returns the first whose item in sColumn equals oValue, so
        ''' with duplicate names or values the earlier row wins. The DataSource must be a DataTable,
        ''' as AddRowValue sets it.
        ''' </summary>
        Private Function FindRow(ByVal sColumn As String, ByVal oValue As Object) As DataRow
            For Each oRow As DataRow In CType(DataSource, DataTable).Rows
                ' The item is the receiver of Equals, so a DBNull item matches only a DBNull
                ' search value.
                If oRow.Item(sColumn).Equals(oValue) Then Return oRow
            Next
            Return Nothing
        End Function
    End Class

    ''' <summary>
    ''' Column whose cells edit dates with a DateTimePicker hosted by the grid; AddColumn creates it
    ''' for ColumnType.DateTimePicker.
    ''' </summary>
    Public Class DataGridViewDateTimePickerColumn
        Inherits System.Windows.Forms.DataGridViewColumn
        Public Sub New()
            MyBase.New(New ReportList.DataGridViewDateTimePickerCell())
        End Sub

        ''' <summary>
        ''' Restricts the template in the same way as the label column: the date cell class or one
        ''' of its bases, or Nothing.
        ''' </summary>
        Public Overrides Property CellTemplate() As System.Windows.Forms.DataGridViewCell
            Get
                Return MyBase.CellTemplate
            End Get
            Set(ByVal value As System.Windows.Forms.DataGridViewCell)
                If Not value Is Nothing AndAlso Not value.GetType().IsAssignableFrom(GetType(ReportList.DataGridViewDateTimePickerCell)) Then
                    Throw New System.InvalidCastException("Must be a DataGridViewDateTimePickerCell")
                End If
                MyBase.CellTemplate = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Text cell that shows its DateTime value and, while edited, hosts
    ''' DataGridViewDateTimePickerEditingControl.
    ''' </summary>
    Public Class DataGridViewDateTimePickerCell
        Inherits System.Windows.Forms.DataGridViewTextBoxCell
        Public Sub New()
            MyBase.New()
            ' "d" is the short date pattern, matching the editing control's Short format and the
            ' ToShortDateString text it reports.
            Me.Style.Format = "d"
        End Sub

        ''' <summary>
        ''' The grid calls this after creating or reusing the control named by EditType. Base setup
        ''' runs first, then the cell's date is pushed into the picker.
        ''' </summary>
        Public Overloads Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle)
            MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)

            ' The editing control is the instance the grid created from EditType. When the cell is
            ' Nothing or DBNull, the picker keeps whatever date it already shows.
            Dim ctl As ReportList.DataGridViewDateTimePickerEditingControl = CType(Me.DataGridView.EditingControl, ReportList.DataGridViewDateTimePickerEditingControl)
            If IsDBNull(Me.Value) OrElse IsNothing(Me.Value) Then
            Else
                ctl.Value = CDate(Me.Value)
            End If

            Dim control As ReportList.DataGridViewDateTimePickerEditingControl = CType(Me.DataGridView.EditingControl, ReportList.DataGridViewDateTimePickerEditingControl)
            If Not IsDBNull(Me.Value) AndAlso Not IsNothing(Me.Value) Then control.Value = CDate(Me.Value)
        End Sub
        ''' <summary>
        ''' Tells the grid which control class to create and host when this cell enters edit mode.
        ''' </summary>
        Public Overrides ReadOnly Property EditType() As System.Type
            Get
                Return GetType(ReportList.DataGridViewDateTimePickerEditingControl)
            End Get
        End Property
        ''' <summary>
        ''' DateTime is reported regardless of the column's ValueType, so the grid parses edited
        ''' text back to DateTime.
        ''' </summary>
        Public Overrides ReadOnly Property ValueType() As Type
            Get
                Return GetType(DateTime)
            End Get
        End Property
        ''' <summary>
        ''' A row the grid creates itself gets the current date and time, which displays as today's
        ''' short date.
        ''' </summary>
        Public Overrides ReadOnly Property DefaultNewRowValue() As Object
            Get
                Return DateTime.Now
            End Get
        End Property
    End Class

    ''' <summary>
    ''' DateTimePicker adapted to the grid's editing control contract. The grid owns it while a date
    ''' cell is edited, and every value change marks the current cell dirty so the edit can be
    ''' committed.
    ''' </summary>
    Public Class DataGridViewDateTimePickerEditingControl
        Inherits System.Windows.Forms.DateTimePicker
        Implements System.Windows.Forms.IDataGridViewEditingControl

        Private dataGridViewControl As DataGridView

        ''' <summary>
        ''' Exposed through EditingControlValueChanged; set by OnValueChanged and reset by the grid
        ''' through the setter.
        ''' </summary>
        Private valueIsChanged As Boolean = False

        Private rowIndexNum As Integer

        Public Sub New()
            Me.Format = DateTimePickerFormat.Short
        End Sub
        ''' <summary>
        ''' The value the grid sees is the picker's date as short date text, e.g. a 3 March value in
        ''' a day-first culture reads "03/03/…".
        ''' </summary>
        Public Property EditingControlFormattedValue() As Object Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlFormattedValue
            Get
                Return Me.Value.ToShortDateString()
            End Get
            Set(ByVal value As Object)
                If TypeOf value Is String Then
                    ' Only strings are parsed; other values are ignored. DateTime.Parse throws a
                    ' FormatException on text that is not a date.
                    Me.Value = DateTime.Parse(CStr(value))
                End If
            End Set
        End Property
        ''' <summary>
        ''' The grid reads this text when committing the edit; it is the same short date string as
        ''' EditingControlFormattedValue.
        ''' </summary>
        Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements System.Windows.Forms.IDataGridViewEditingControl.GetEditingControlFormattedValue
            Return Me.Value.ToShortDateString()
        End Function

        ''' <summary>
        ''' Only the font and the drop-down calendar's colours follow the cell style; the picker's
        ''' own box keeps its default colours.
        ''' </summary>
        Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle) Implements System.Windows.Forms.IDataGridViewEditingControl.ApplyCellStyleToEditingControl
            Me.Font = dataGridViewCellStyle.Font
            Me.CalendarForeColor = dataGridViewCellStyle.ForeColor
            Me.CalendarMonthBackground = dataGridViewCellStyle.BackColor
        End Sub

        Public Property EditingControlRowIndex() As Integer Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlRowIndex
            Get
                Return Me.rowIndexNum
            End Get
            Set(ByVal value As Integer)
                Me.rowIndexNum = value
            End Set
        End Property

        ''' <summary>
        ''' The eight navigation keys listed stay with the picker so they move through the date
        ''' parts; any other key goes to the picker only when the grid does not want it.
        ''' </summary>
        Public Function EditingControlWantsInputKey(ByVal key As System.Windows.Forms.Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlWantsInputKey
            ' Masking with KeyCode drops the modifier bits, so Shift+Left and Ctrl+Home are also
            ' kept by the picker.
            Select Case key And Keys.KeyCode
                Case _
                    Keys.Left, Keys.Up, Keys.Right, Keys.Down, _
                    Keys.Home, Keys.End, Keys.PageDown, Keys.PageUp
                    Return True
                Case Else
                    ' For example, Enter while the grid wants it returns False, so the grid
                    ' handles Enter and ends the edit.
                    Return Not dataGridViewWantsInputKey
            End Select
        End Function

        Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements System.Windows.Forms.IDataGridViewEditingControl.PrepareEditingControlForEdit
        End Sub

        Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.RepositionEditingControlOnValueChange
            Get
                Return False
            End Get
        End Property

        Public Property EditingControlDataGridView() As System.Windows.Forms.DataGridView Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlDataGridView
            Get
                Return Me.dataGridViewControl
            End Get
            Set(ByVal value As System.Windows.Forms.DataGridView)
                Me.dataGridViewControl = value
            End Set
        End Property

        Public Property EditingControlValueChanged() As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlValueChanged
            Get
                Return Me.valueIsChanged
            End Get
            Set(ByVal value As Boolean)
                Me.valueIsChanged = value
            End Set
        End Property

        Public ReadOnly Property EditingPanelCursor() As System.Windows.Forms.Cursor Implements System.Windows.Forms.IDataGridViewEditingControl.EditingPanelCursor
            Get
                Return Me.Cursor
            End Get
        End Property

        ''' <summary>
        ''' Precondition: the control must already be attached to a grid, because
        ''' EditingControlDataGridView is dereferenced without a check.
        ''' </summary>
        Protected Overrides Sub OnValueChanged(ByVal eventArgs As System.EventArgs)
            Me.valueIsChanged = True
            ' Marking the current cell dirty is what lets the grid take the new date when the edit
            ' ends.
            Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
            MyBase.OnValueChanged(eventArgs)
        End Sub
    End Class

    ''' <summary>
    ''' Column whose cells show a colour swatch with the colour's name and edit through the
    ''' ColorPicker-based editing control.
    ''' </summary>
    Public Class DataGridViewColorPickerColumn
        Inherits System.Windows.Forms.DataGridViewColumn
        Public Sub New()
            MyBase.New(New ReportList.DataGridViewColorPickerCell())
        End Sub

        Public Overrides Property CellTemplate() As System.Windows.Forms.DataGridViewCell
            Get
                Return MyBase.CellTemplate
            End Get
            Set(ByVal value As System.Windows.Forms.DataGridViewCell)
                If Not value Is Nothing AndAlso Not value.GetType().IsAssignableFrom(GetType(ReportList.DataGridViewColorPickerCell)) Then
                    Throw New System.InvalidCastException("Must be a DataGridViewColorPickerCell")
                End If
                MyBase.CellTemplate = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Text cell holding a System.Drawing.Color. It paints its own swatch instead of text, and
    ''' turns hexadecimal text back into a colour when parsing.
    ''' </summary>
    Public Class DataGridViewColorPickerCell
        Inherits System.Windows.Forms.DataGridViewTextBoxCell

        ''' <summary>
        ''' Holds the editing control from the most recent InitializeEditingControl call.
        ''' </summary>
        Private oControl As ReportList.DataGridViewColorPickerEditingControl

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Base setup runs first, then the cell's colour is handed to the picker. A value that is
        ''' not a Color leaves the picker's colour as it was.
        ''' </summary>
        Public Overloads Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle)
            MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
            Dim control As ReportList.DataGridViewColorPickerEditingControl = CType(Me.DataGridView.EditingControl, ReportList.DataGridViewColorPickerEditingControl)
            oControl = control
            ' The IsAssignableFrom test passes only when the value's runtime type is exactly
            ' Color.
            If Me.Value <> Nothing AndAlso Me.Value.GetType().IsAssignableFrom(GetType(System.Drawing.Color)) Then
                control.Color = CType(Me.Value, System.Drawing.Color)
            End If
        End Sub
        Public Overrides ReadOnly Property EditType() As System.Type
            Get
                Return GetType(ReportList.DataGridViewColorPickerEditingControl)
            End Get
        End Property
        ''' <summary>
        ''' Color is reported regardless of the column's ValueType, so the grid converts edited
        ''' values to Color.
        ''' </summary>
        Public Overrides ReadOnly Property ValueType() As Type
            Get
                Return GetType(Drawing.Color)
            End Get
        End Property
        ''' <summary>
        ''' Rows the grid creates get Transparent, which Paint draws as a swatch of that colour
        ''' labelled "Transparent".
        ''' </summary>
        Public Overrides ReadOnly Property DefaultNewRowValue() As Object
            Get
                Return Drawing.Color.Transparent
            End Get
        End Property
        ''' <summary>
        ''' Paints the base cell without text, then draws a swatch and the colour's name inside the
        ''' layout from GetDisplayLayout. The swatch and the name are drawn only when the Background
        ''' part is requested.
        ''' </summary>
        Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)
            ' Clearing the formatted value keeps the base Paint from drawing the cell text under
            ' the swatch and the name.
            formattedValue = Nothing
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)

            Dim colorBoxRect As New Rectangle
            Dim textBoxRect As New RectangleF
            ' The two rectangles are filled in place through ByRef parameters.
            Me.GetDisplayLayout(cellBounds, colorBoxRect, textBoxRect)

            If (paintParts And DataGridViewPaintParts.Background) = DataGridViewPaintParts.Background Then

                Dim brush As SolidBrush
                ' A value that is Nothing, DBNull or not exactly a Color gives a swatch in the
                ' cell's back colour.
                If Not IsNothing(value) AndAlso Not IsDBNull(value) AndAlso value.GetType.IsAssignableFrom(GetType(System.Drawing.Color)) Then
                    brush = New SolidBrush(CType(value, Color))
                Else
                    brush = New SolidBrush(CType(cellStyle.BackColor, Color))
                End If
                graphics.FillRectangle(brush, colorBoxRect)
                graphics.DrawRectangle(Pens.Black, colorBoxRect)

                ' The label uses the Color's Name: Color.Red gives "Red", and an unnamed
                ' Color.FromArgb(255, 0, 0) gives its ARGB hex text "ffff0000".
                Dim clrRGB As Color = cellStyle.BackColor
                If TypeOf value Is Color Then clrRGB = CType(value, Color)

                Dim format As New StringFormat
                format.Trimming = StringTrimming.Character
                format.FormatFlags = StringFormatFlags.NoWrap
                format.LineAlignment = StringAlignment.Center

                ' The text is clipped by character on one line, vertically centred in the area
                ' right of the swatch.
                graphics.DrawString(clrRGB.Name.ToString, cellStyle.Font, Brushes.Black, textBoxRect, format)

                ' Only the brush and format made here are disposed; Pens.Black and
                ' Brushes.Black are shared system objects.
                brush.Dispose()
                format.Dispose()
            End If
        End Sub
        ''' <summary>
        ''' Text that parses as a hexadecimal Integer gets a "0x" prefix before the base parser sees
        ''' it. For example, the editing control's unnamed "ffff0000" is passed on as "0xffff0000",
        ''' while "Red" is not hexadecimal and is passed on unchanged.
        ''' </summary>
        Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal formattedValueTypeConverter As System.ComponentModel.TypeConverter, ByVal valueTypeConverter As System.ComponentModel.TypeConverter) As Object
            Dim strHex As String = "0x" & formattedValue.ToString
            Dim nHex As Integer
            ' HexNumber accepts 0 to 9 and a to f in either case, so a colour name spelled only
            ' from those letters, such as "Bead", would also take the prefix.
            If Integer.TryParse(formattedValue.ToString, Globalization.NumberStyles.HexNumber, Nothing, nHex) Then
                Return MyBase.ParseFormattedValue("0x" & formattedValue, cellStyle, formattedValueTypeConverter, valueTypeConverter)
            Else
                Return MyBase.ParseFormattedValue(formattedValue, cellStyle, formattedValueTypeConverter, valueTypeConverter)
            End If
        End Function
        ''' <summary>
        ''' Splits the cell into a swatch and a text area. For a cell at (0,0) of 100 by 22, the
        ''' swatch is at (2,2), sized 20 by 16, and the text runs from x 26 to x 98 at the same
        ''' height.
        ''' </summary>
        Protected Sub GetDisplayLayout(ByVal CellRect As Rectangle, ByRef colorBoxRect As Rectangle, ByRef textBoxRect As RectangleF)
            colorBoxRect.X = CellRect.X + 2
            colorBoxRect.Y = CellRect.Y + 2
            colorBoxRect.Size = New Size(CInt(CellRect.Width / 5), CellRect.Height - 6)
            textBoxRect = RectangleF.FromLTRB(colorBoxRect.Right + 4, colorBoxRect.Top, CellRect.Right - 2, colorBoxRect.Bottom)
        End Sub
    End Class

    ''' <summary>
    ''' Editing control built on ZalvaRo.Controls.ColorPicker. The colour reaches it through the
    ''' cell's InitializeEditingControl and goes back to the grid as the colour's name when focus
    ''' leaves.
    ''' </summary>
    Public Class DataGridViewColorPickerEditingControl
        Inherits ZalvaRo.Controls.ColorPicker
        Implements System.Windows.Forms.IDataGridViewEditingControl

        Private dataGridViewControl As DataGridView
        Private valueIsChanged As Boolean = False
        Private rowIndexNum As Integer

        Public Sub New()
            ' Sets the picker's ComboBox appearance, so it fits inside the cell while editing.
            Appearance = ColorPicker.ColorPickerAppearance.ComboBox
        End Sub
        ''' <summary>
        ''' The getter returns the control itself rather than text.
        ''' </summary>
        Public Property EditingControlFormattedValue() As Object Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlFormattedValue
            Get
                Return Me
            End Get
            Set(ByVal value As Object)
                ' Any assigned value, whatever it holds, resets the picker to black; the cell's
                ' colour is applied afterwards by
                ' DataGridViewColorPickerCell.InitializeEditingControl.
                Me.Color = System.Drawing.Color.Black
            End Set
        End Property
        ''' <summary>
        ''' The grid commits this text through the cell's ParseFormattedValue: a named colour gives
        ''' "Red", and an unnamed one gives hex text that the parser prefixes with "0x".
        ''' </summary>
        Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements System.Windows.Forms.IDataGridViewEditingControl.GetEditingControlFormattedValue
            Return Me.Color.Name()
        End Function

        Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle) Implements System.Windows.Forms.IDataGridViewEditingControl.ApplyCellStyleToEditingControl
            Me.Font = dataGridViewCellStyle.Font
        End Sub

        Public Property EditingControlRowIndex() As Integer Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlRowIndex
            Get
                Return Me.rowIndexNum
            End Get
            Set(ByVal value As Integer)
                Me.rowIndexNum = value
            End Set
        End Property

        Public Function EditingControlWantsInputKey(ByVal key As System.Windows.Forms.Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlWantsInputKey
            Select Case key And Keys.KeyCode
                Case _
                    Keys.Left, Keys.Up, Keys.Right, Keys.Down, _
                    Keys.Home, Keys.End, Keys.PageDown, Keys.PageUp
                    Return True
                Case Else
                    Return Not dataGridViewWantsInputKey
            End Select
        End Function

        Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements System.Windows.Forms.IDataGridViewEditingControl.PrepareEditingControlForEdit
        End Sub

        Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.RepositionEditingControlOnValueChange
            Get
                Return False
            End Get
        End Property

        Public Property EditingControlDataGridView() As System.Windows.Forms.DataGridView Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlDataGridView
            Get
                Return Me.dataGridViewControl
            End Get
            Set(ByVal value As System.Windows.Forms.DataGridView)
                Me.dataGridViewControl = value
            End Set
        End Property

        Public Property EditingControlValueChanged() As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlValueChanged
            Get
                Return Me.valueIsChanged
            End Get
            Set(ByVal value As Boolean)
                Me.valueIsChanged = value
            End Set
        End Property

        Public ReadOnly Property EditingPanelCursor() As System.Windows.Forms.Cursor Implements System.Windows.Forms.IDataGridViewEditingControl.EditingPanelCursor
            Get
                Return Me.Cursor
            End Get
        End Property

        ''' <summary>
        ''' Marks the edit as changed and, when a grid is attached, flags the current cell dirty so
        ''' the grid will commit the picked colour.
        ''' </summary>
        Protected Sub NotifyDataGridViewOfValueChange()
            Me.valueIsChanged = True
            If Not IsNothing(dataGridViewControl) Then
                dataGridViewControl.NotifyCurrentCellDirty(True)
            End If
        End Sub

        ''' <summary>
        ''' Leaving the control always counts as a change, even when the colour was not altered, so
        ''' each edit that loses focus is pushed to the grid.
        ''' </summary>
        Protected Overrides Sub OnLeave(ByVal e As System.EventArgs)
            MyBase.OnLeave(e)
            NotifyDataGridViewOfValueChange()
        End Sub

    End Class

    ''' <summary>
    ''' Read-only column whose cells draw horizontal bars scaled against MaxValue. IsReverse is
    ''' handed to the brush lookup in DataGridViewBarGraphCell.Paint.
    ''' </summary>
    Public Class DataGridViewBarGraphColumn
        Inherits System.Windows.Forms.DataGridViewColumn

        ''' <summary>
        ''' Denominator for every bar in the column. A value equal to MaxValue fills the usable cell
        ''' width, and it must be nonzero because Paint divides by it.
        ''' </summary>
        Private m_nMaxValue As Long = 100
        ''' <summary>
        ''' CalculateMaxValue runs its scan only while this is True and then sets it False, so later
        ''' calls leave MaxValue unchanged.
        ''' </summary>
        Private m_bRecalc As Boolean = True
        ''' <summary>
        ''' Set by AddColumn for ColumnType.ReverseBarGraph.
        ''' </summary>
        Private m_bIsReverse As Boolean = False

        Public Sub New()
            MyBase.New(New ReportList.DataGridViewBarGraphCell())
            Me.ReadOnly = True
        End Sub

        Public Overrides Property CellTemplate() As System.Windows.Forms.DataGridViewCell
            Get
                Return MyBase.CellTemplate
            End Get
            Set(ByVal value As System.Windows.Forms.DataGridViewCell)
                If Not IsNothing(value) AndAlso Not value.GetType.IsAssignableFrom(GetType(ReportList.DataGridViewBarGraphCell)) Then
                    Throw New InvalidCastException("Must be a DataGridViewBarGraphCell")
                Else
                    MyBase.CellTemplate = value
                End If
            End Set
        End Property

        Public Property MaxValue() As Long
            Get
                Return m_nMaxValue
            End Get
            Set(ByVal value As Long)
                m_nMaxValue = value
            End Set
        End Property

        ''' <summary>
        ''' Raises MaxValue to the largest cell value and never lowers it. For example, with the
        ''' default of 100 and cells of 40 and 250, MaxValue becomes 250; with cells of 40 and 60 it
        ''' stays 100.
        ''' </summary>
        Public Sub CalculateMaxValue()
            If m_bRecalc Then
                Dim nIndex As Integer = Me.DisplayIndex
                Dim row As DataGridViewRow
                For i As Integer = 0 To Me.DataGridView.Rows.Count - 1
                    row = Me.DataGridView.Rows(i)
                    ' The cell is read at the column's DisplayIndex. CLng turns Nothing into 0 and
                    ' throws on text that is not numeric.
                    m_nMaxValue = Math.Max(MaxValue, CLng(row.Cells(nIndex).Value))
                Next
                m_bRecalc = False
            End If
        End Sub

        Public Property IsReverse() As Boolean
            Get
                Return Me.m_bIsReverse
            End Get
            Set(ByVal value As Boolean)
                Me.m_bIsReverse = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Text cell that draws a bar instead of its value; its width is the value's share of the
    ''' owning column's MaxValue.
    ''' </summary>
    Public Class DataGridViewBarGraphCell
        Inherits System.Windows.Forms.DataGridViewTextBoxCell

        Public Sub New()
        End Sub

        Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, ByVal rowIndex As Integer, ByVal cellState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)
            ' Passing "" as the formatted value keeps the base Paint from drawing the number under
            ' the bar.
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, "", errorText, cellStyle, advancedBorderStyle, paintParts)

            Dim nValue As Decimal = 0

            If IsDBNull(value) OrElse Not IsNumeric(value) Then
                nValue = 0
            Else
                nValue = CDec(value)
            End If

            ' Zero, DBNull and non-numeric values all become 1, so every cell shows at least a
            ' minimal bar.
            If nValue = 0 Then
                nValue = 1
            End If

            ' The owning column must be a DataGridViewBarGraphColumn, because the cast throws for
            ' any other column.
            Dim clm As ReportList.DataGridViewBarGraphColumn = CType(Me.OwningColumn, ReportList.DataGridViewBarGraphColumn)
            Dim ratio As Decimal

            Dim maxValue As Long = clm.MaxValue
            ' Six pixels are reserved for margins. For example, a cell 106 wide gives 100 pixels
            ' for a full bar.
            Dim maxWidth As Single = cellBounds.Width - 4 - 2

            ' With a value of 50, MaxValue 100 and maxWidth 100, the bar is 50 pixels long. A
            ' value above MaxValue draws wider than maxWidth.
            ratio = Convert.ToSingle(nValue / maxValue) * maxWidth

            ' The bar starts 1 pixel in from the left and is inset 4 pixels top and bottom, so a
            ' 22-pixel cell gives a 14-pixel bar.
            Dim rect As New RectangleF(cellBounds.X + 1, cellBounds.Y + 4, Convert.ToSingle(ratio), cellBounds.Height - 8)
            ' The brush comes from ZalvaRo.Objects.ColorTranslatorEx, using the drawn value
            ' and the column's IsReverse.
            graphics.FillRectangle(ZalvaRo.Objects.ColorTranslatorEx.BrushFromRatingValue(nValue, clm.IsReverse), rect)

        End Sub

    End Class

    ''' <summary>
    ''' Button column for parameter lists. AddRowValue and SetRowValue create and fill
    ''' DataGridViewParameterCell instances for it, and CellContentClick opens a ParameterDialog on
    ''' them.
    ''' </summary>
    Public Class DataGridViewParameterColumn
        Inherits System.Windows.Forms.DataGridViewButtonColumn

        ''' <summary>
        ''' The template stays the button column's default cell, which the CellTemplate setter's
        ''' check also accepts, being a base class of the parameter cell.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Property CellTemplate() As System.Windows.Forms.DataGridViewCell
            Get
                Return MyBase.CellTemplate
            End Get
            Set(ByVal value As System.Windows.Forms.DataGridViewCell)
                If Not value Is Nothing AndAlso Not value.GetType().IsAssignableFrom(GetType(ReportList.DataGridViewParameterCell)) Then
                    Throw New System.InvalidCastException("Must be a DataGridViewParameterCell")
                End If
                MyBase.CellTemplate = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Button cell that carries a ZalvaRo.Objects.ParameterList and an enabled flag. A disabled
    ''' cell paints as a greyed button, and CellContentClick skips the dialog for it.
    ''' </summary>
    Public Class DataGridViewParameterCell
        Inherits System.Windows.Forms.DataGridViewButtonCell

        Private enabledValue As Boolean
        Private oList As ZalvaRo.Objects.ParameterList

        ''' <summary>
        ''' The base Clone does not know this class's fields, so Enabled is copied here; the clone
        ''' keeps the list its own constructor created, not this cell's.
        ''' </summary>
        Public Overloads Overrides Function Clone() As Object
            Dim oCell As ReportList.DataGridViewParameterCell = CType(MyBase.Clone(), ReportList.DataGridViewParameterCell)
            oCell.Enabled = Me.Enabled
            Return oCell
        End Function

        ''' <summary>
        ''' A new cell starts enabled with a list from ParameterList(""), until List is assigned.
        ''' </summary>
        Public Sub New()
            Me.oList = New ZalvaRo.Objects.ParameterList("")
            Me.enabledValue = True
        End Sub

        ''' <summary>
        ''' Assigning a list also recomputes Enabled, so a list read back from the dialog can switch
        ''' the button on or off.
        ''' </summary>
        Public Property List() As ZalvaRo.Objects.ParameterList
            Get
                Return Me.oList
            End Get
            Set(ByVal value As ZalvaRo.Objects.ParameterList)
                Me.oList = value
                ' Nothing or an empty list disables the button; for example, a list with Count 0
                ' paints greyed and ignores clicks.
                Me.enabledValue = Not IsNothing(Me.oList) AndAlso Me.oList.Count > 0
            End Set
        End Property

        Public Property Enabled() As Boolean
            Get
                Return Me.enabledValue
            End Get
            Set(ByVal value As Boolean)
                Me.enabledValue = value
            End Set
        End Property

        ''' <summary>
        ''' The enabled path uses the base button painting. The disabled path fills the background,
        ''' draws the border, then a disabled button with the formatted value in grey text.
        ''' </summary>
        Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal elementState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)
            If Not Me.enabledValue Then
                Dim rect As System.Drawing.Rectangle
                Dim borderWidths As System.Drawing.Rectangle
                If (paintParts And DataGridViewPaintParts.Background) = DataGridViewPaintParts.Background Then
                    Dim backColorBrush As New SolidBrush(cellStyle.BackColor)
                    graphics.FillRectangle(backColorBrush, cellBounds)
                    backColorBrush.Dispose()
                End If

                If (paintParts And DataGridViewPaintParts.Border) = DataGridViewPaintParts.Border Then
                    Me.PaintBorder(graphics, clipBounds, cellBounds, cellStyle, advancedBorderStyle)
                End If

                rect = cellBounds

                ' BorderWidths returns the left, top, right and bottom widths in X, Y, Width and
                ' Height. A 100 by 22 cell with only 1-pixel right and bottom borders gives a 99
                ' by 21 button at the same origin.
                borderWidths = Me.BorderWidths(advancedBorderStyle)
                rect.X += borderWidths.X
                rect.Y += borderWidths.Y
                rect.Height -= borderWidths.Height
                rect.Width -= borderWidths.Width

                ButtonRenderer.DrawButton(graphics, rect, Windows.Forms.VisualStyles.PushButtonState.Disabled)
                ' The label comes from the cell's own FormattedValue, which for cells filled by
                ' AddRowValue is "Parameters".
                If TypeOf Me.FormattedValue Is String Then
                    TextRenderer.DrawText(graphics, CStr(Me.FormattedValue), Me.DataGridView.Font, rect, SystemColors.GrayText)
                End If
            Else
                MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
            End If
        End Sub
    End Class
#End Region

#Region "Enumerations"

    ''' <summary>
    ''' Match modes for Find, all case-insensitive: Exact compares the whole text, Partial looks
    ''' anywhere in it, ExactPartial matches at the start and PartialExact matches at the end.
    ''' </summary>
    Public Enum FindType
        Exact = 1
        [Partial] = 2
        ExactPartial = 3
        PartialExact = 4
    End Enum

    ''' <summary>
    ''' AddColumn maps each member to a column class. Label and any value not listed here produce a
    ''' DataGridViewLabelColumn, and ReverseBarGraph differs from BarGraph only by IsReverse.
    ''' </summary>
    Public Enum ColumnType
        Label = 1
        HyperLink = 2
        Image = 3
        TextBox = 4
        CheckBox = 5
        ComboBox = 6
        DateTimePicker = 7
        ColorPicker = 8
        BarGraph = 9
        ReverseBarGraph = 10
        Button = 11
        Parameter = 12
    End Enum

    ' TO RULE OUT AUTOSELECTION
    Public Enum AutoCursor
        ''' <summary>
        ''' Each member equals its AutoSelection counterpart, so AutoCursorMode converts between the
        ''' two enums without losing a value.
        ''' </summary>
        None = AutoSelection.None
        Index = AutoSelection.Index
        First = AutoSelection.First
        Last = AutoSelection.Last
    End Enum

    ''' <summary>
    ''' Numbering starts at 1. Modes are compared only against these members, so any other number
    ''' behaves like None in AutoSelect.
    ''' </summary>
    Public Enum AutoSelection
        None = 1
        Index = 2
        First = 3
        Last = 4
    End Enum

#End Region

#Region "Class types"
    ''' <summary>
    ''' Value for hyperlink columns: AddRowValue shows Title as the cell text and keeps Link in the
    ''' cell's Tag, which GetRowValue returns and a click opens.
    ''' </summary>
    Public Class LinkItem
        Private m_sTitle As String
        Private m_sLink As String
        Public Property Title() As String
            Get
                Return Me.m_sTitle
            End Get
            Set(ByVal value As String)
                Me.m_sTitle = value
            End Set
        End Property
        Public Property Link() As String
            Get
                Return Me.m_sLink
            End Get
            Set(ByVal value As String)
                Me.m_sLink = value
            End Set
        End Property
        Public Sub New(Optional ByVal sTitle As String = "", Optional ByVal sLink As String = "")
            Me.m_sTitle = sTitle
            Me.m_sLink = sLink
        End Sub
    End Class
    ''' <summary>
    ''' Value for text box columns. AddRowValue writes Value.ToString into the cell, so an item that
    ''' is not a number shows NaN's text.
    ''' </summary>
    Public Class TextItem
        Private m_oValue As Object = Nothing
        Private m_sFormat As String = String.Empty
        Private m_bIsNumber As Boolean = False
        Public Property Value() As Object
            Get
                ' The stored value is converted on every read. New TextItem("12.5", , True).Value
                ' gives 12.5, while the same item with IsNumber False, or with "abc", gives
                ' Double.NaN.
                If Me.m_bIsNumber And IsNumeric(Me.m_oValue) Then
                    Return CDbl(Me.m_oValue)
                End If
                Return Double.NaN
            End Get
            Set(ByVal value As Object)
                ' Assignment converts at once using the current IsNumber, so setting IsNumber
                ' after assigning Value does not bring back a value already stored as NaN.
                If Me.m_bIsNumber And IsNumeric(value) Then
                    Me.m_oValue = CDbl(value)
                Else
                    Me.m_oValue = Double.NaN
                End If
            End Set
        End Property
        Public Property [Format]() As String
            Get
                Return Me.m_sFormat
            End Get
            Set(ByVal value As String)
                Me.m_sFormat = value
            End Set
        End Property
        Public Property [IsNumber]() As Boolean
            Get
                Return Me.m_bIsNumber
            End Get
            Set(ByVal value As Boolean)
                Me.m_bIsNumber = value
            End Set
        End Property
        Public Sub New(Optional ByVal oValue As Object = Nothing, Optional ByVal sFormat As String = "", Optional ByVal bIsNumeric As Boolean = False)
            Me.m_oValue = oValue
            Me.m_sFormat = sFormat
            Me.m_bIsNumber = bIsNumeric
        End Sub
    End Class
    ''' <summary>
    ''' Value for combo box columns. AddRowValue turns List into a Name and Value table for the cell
    ''' and selects Value, or the first entry when Value is empty.
    ''' </summary>
    Public Class ComboBoxItem
        Private m_oValue As Object = Nothing
        Private m_oList As New List(Of ZalvaRo.Objects.ListItem)
        Public Property Value() As Object
            Get
                Return Me.m_oValue
            End Get
            Set(ByVal value As Object)
                Me.m_oValue = value
            End Set
        End Property
        Public Property List() As List(Of ZalvaRo.Objects.ListItem)
            Get
                Return Me.m_oList
            End Get
            Set(ByVal value As List(Of ZalvaRo.Objects.ListItem))
                Me.m_oList = value
            End Set
        End Property
        ''' <summary>
        ''' Passing no list keeps the empty list created by the field initializer, so AddItem works
        ''' on a new item.
        ''' </summary>
        Public Sub New(Optional ByVal oValue As Object = Nothing, Optional ByVal oList As List(Of ZalvaRo.Objects.ListItem) = Nothing)
            Me.m_oValue = oValue
            If Not IsNothing(oList) Then
                Me.m_oList = oList
            End If
        End Sub
        Public Sub AddItem(ByVal oItem As ZalvaRo.Objects.ListItem)
            Me.m_oList.Add(oItem)
        End Sub
    End Class
    ''' <summary>
    ''' Styling passed to AddColumn, EditCell and SetCellStyle. Transparent colours count as unset
    ''' and are never applied, a Nothing Font means the column's or grid's font is kept, and
    ''' PositiveColor, NegativeColor and Format are read only for label columns.
    ''' </summary>
    Public Class CellStyle
        Private m_clrBackColor As System.Drawing.Color = System.Drawing.Color.Transparent
        Private m_clrForeColor As System.Drawing.Color = System.Drawing.Color.Transparent
        Private m_fFont As System.Drawing.Font = Nothing
        Private m_fStyle As System.Drawing.FontStyle = Drawing.FontStyle.Regular
        Private m_oFormat As CellStyle.CellStyleFormat = CellStyleFormat.None
        Private m_clrPositive As System.Drawing.Color = System.Drawing.Color.Transparent
        Private m_clrNegative As System.Drawing.Color = System.Drawing.Color.Transparent
        ''' <summary>
        ''' AddColumn maps Currency to "c", Percent to "#,0.00\%" and Date to "d"; None leaves room
        ''' for the value-type defaults.
        ''' </summary>
        Public Enum CellStyleFormat
            None = 0
            Currency = 1
            Percent = 2
            [Date] = 3
        End Enum
        Public Property BackColor() As System.Drawing.Color
            Get
                Return Me.m_clrBackColor
            End Get
            Set(ByVal value As System.Drawing.Color)
                Me.m_clrBackColor = value
            End Set
        End Property
        Public Property ForeColor() As System.Drawing.Color
            Get
                Return Me.m_clrForeColor
            End Get
            Set(ByVal value As System.Drawing.Color)
                Me.m_clrForeColor = value
            End Set
        End Property
        Public Property Font() As System.Drawing.Font
            Get
                Return Me.m_fFont
            End Get
            Set(ByVal value As System.Drawing.Font)
                Me.m_fFont = value
            End Set
        End Property
        Public Property FontStyle() As System.Drawing.FontStyle
            Get
                Return Me.m_fStyle
            End Get
            Set(ByVal value As System.Drawing.FontStyle)
                Me.m_fStyle = value
            End Set
        End Property
        Public Property Format() As CellStyle.CellStyleFormat
            Get
                Return Me.m_oFormat
            End Get
            Set(ByVal value As CellStyle.CellStyleFormat)
                Me.m_oFormat = value
            End Set
        End Property
        Public Property PositiveColor() As System.Drawing.Color
            Get
                Return Me.m_clrPositive
            End Get
            Set(ByVal value As System.Drawing.Color)
                Me.m_clrPositive = value
            End Set
        End Property
        Public Property NegativeColor() As System.Drawing.Color
            Get
                Return Me.m_clrNegative
            End Get
            Set(ByVal value As System.Drawing.Color)
                Me.m_clrNegative = value
            End Set
        End Property
        ''' <summary>
        ''' Each constructor sets only the fields it names and leaves the rest at Transparent,
        ''' Nothing, Regular and None. For example, New CellStyle(Color.Red) sets the foreground
        ''' only.
        ''' </summary>
        Public Sub New()
        End Sub
        Public Sub New(ByVal fs As System.Drawing.FontStyle)
            Me.m_fStyle = fs
        End Sub
        Public Sub New(ByVal f As System.Drawing.Font)
            Me.m_fFont = f
        End Sub
        Public Sub New(ByVal clrFG As System.Drawing.Color)
            Me.m_clrForeColor = clrFG
        End Sub
        Public Sub New(ByVal f As System.Drawing.Font, ByVal clrFG As System.Drawing.Color)
            Me.m_fFont = f
            Me.m_clrForeColor = clrFG
        End Sub
        Public Sub New(ByVal fs As System.Drawing.FontStyle, ByVal clrFG As System.Drawing.Color)
            Me.m_fStyle = fs
            Me.m_clrForeColor = clrFG
        End Sub
        ''' <summary>
        ''' With two colours the first is the foreground and the second the background; AddHeader's
        ''' CellStyle(Transparent, Gainsboro) sets only a grey background.
        ''' </summary>
        Public Sub New(ByVal clrFG As System.Drawing.Color, ByVal clrBG As System.Drawing.Color)
            Me.m_clrForeColor = clrFG
            Me.m_clrBackColor = clrBG
        End Sub
        Public Sub New(ByVal f As System.Drawing.Font, ByVal clrFG As System.Drawing.Color, ByVal clrBG As System.Drawing.Color)
            Me.m_fFont = f
            Me.m_clrForeColor = clrFG
            Me.m_clrBackColor = clrBG
        End Sub
        Public Sub New(ByVal fs As System.Drawing.FontStyle, ByVal clrFG As System.Drawing.Color, ByVal clrBG As System.Drawing.Color)
            Me.m_fStyle = fs
            Me.m_clrForeColor = clrFG
            Me.m_clrBackColor = clrBG
        End Sub
        Public Sub New(ByVal fmt As CellStyle.CellStyleFormat)
            Me.m_oFormat = fmt
        End Sub
        Public Sub New(ByVal fmt As CellStyle.CellStyleFormat, ByVal pc As System.Drawing.Color, ByVal nc As System.Drawing.Color)
            Me.m_oFormat = fmt
            Me.m_clrPositive = pc
            Me.m_clrNegative = nc
        End Sub
        Public Sub New(ByVal fmt As CellStyle.CellStyleFormat, ByVal pc As System.Drawing.Color, ByVal nc As System.Drawing.Color, ByVal fc As System.Drawing.Color)
            Me.m_oFormat = fmt
            Me.m_clrPositive = pc
            Me.m_clrNegative = nc
            Me.m_clrForeColor = fc
        End Sub
    End Class
#End Region

    ''' <summary>
    ''' Read only when AddColumn creates a link column, so changing LinkColor later leaves existing
    ''' link columns as they were.
    ''' </summary>
    Private m_clrLink As Color = Drawing.Color.Blue
    ''' <summary>
    ''' Transparent switches alternate row colouring off; any other colour is painted by
    ''' SetAlternate on each odd-indexed row as it is added.
    ''' </summary>
    Private m_clrAlternate As Color = Drawing.Color.Transparent
    ''' <summary>
    ''' Read when a column is created, to pick its SortMode, and on every header click.
    ''' </summary>
    Private m_bSortable As Boolean = True
    ''' <summary>
    ''' Stored as AutoSelection even though the property exposes AutoCursor; the shared numbering
    ''' makes the conversions exact.
    ''' </summary>
    Private m_oAutoCursorMode As AutoSelection = ReportList.AutoSelection.None
    ''' <summary>
    ''' When not None and Selectable is True, this mode takes precedence over the cursor mode in
    ''' AutoSelect.
    ''' </summary>
    Private m_oAutoSelectionMode As AutoSelection = ReportList.AutoSelection.None
    Private m_bHoverSelection As Boolean = False
    Private m_bSelectable As Boolean = True
    ''' <summary>
    ''' True while the mouse is over the vertical scroll bar; the scroll bar's MouseEnter and
    ''' MouseLeave handlers keep it current.
    ''' </summary>
    Private m_bIsVerticalScrollBarActive As Boolean = False
    Private m_bIsHorizontalScrollBarActive As Boolean = False
    ''' <summary>
    ''' Gate for SelectionChanged: while False, any new selection is cleared at once, so rows look
    ''' selected only after SetSelection, AutoSelect or a mouse enter set it True.
    ''' </summary>
    Private m_bShowSelection As Boolean = False

    ''' <summary>
    ''' Lets DragDrop defer SetSelection through BeginInvoke until the drag operation has finished.
    ''' </summary>
    Private Delegate Sub _SetSelection(ByVal nRowIndex As Integer)

    ''' <summary>
    ''' Raised after a link cell's content is clicked, whether or not the cell had a link to open.
    ''' </summary>
    Public Event OnLinkClicked(ByVal nColumnIndex As Integer, ByVal nRowIndex As Integer)
    Public Event OnButtonClicked(ByVal nColumnIndex As Integer, ByVal nRowIndex As Integer)
    ''' <summary>
    ''' Passes the combo editing control itself, so handlers can read its SelectedValue or
    ''' SelectedItem.
    ''' </summary>
    Public Event OnDropDownSelectedIndexChanged(ByVal nColumnIndex As Integer, ByVal nRowIndex As Integer, ByVal oControl As Object)

    ''' <summary>
    ''' Applies to link, active and visited states of columns added afterwards.
    ''' </summary>
    Property LinkColor() As Color
        Get
            Return Me.m_clrLink
        End Get
        Set(ByVal value As Color)
            Me.m_clrLink = value
        End Set
    End Property

    ''' <summary>
    ''' Takes effect for rows added after it is set; rows already present keep their colours.
    ''' </summary>
    Property AlternateColor() As Color
        Get
            Return Me.m_clrAlternate
        End Get
        Set(ByVal value As Color)
            Me.m_clrAlternate = value
        End Set
    End Property

    ''' <summary>
    ''' Wraps the grid's ReadOnly. AddColumn sets read-only label and bar graph columns separately,
    ''' so those stay read-only when this is False.
    ''' </summary>
    Overloads Property IsReadOnly() As Boolean
        Get
            Return MyBase.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            MyBase.ReadOnly = value
        End Set
    End Property

    ''' <summary>
    ''' Changes apply to header clicks at once, but only to columns added afterwards for their
    ''' SortMode.
    ''' </summary>
    Property Sortable() As Boolean
        Get
            Return Me.m_bSortable
        End Get
        Set(ByVal value As Boolean)
            Me.m_bSortable = value
        End Set
    End Property

    ''' <summary>
    ''' Converts between the public AutoCursor and the stored AutoSelection, which share numbering.
    ''' </summary>
    Property AutoCursorMode() As ReportList.AutoCursor
        Get
            Return CType(Me.m_oAutoCursorMode, ReportList.AutoCursor)
        End Get
        Set(ByVal value As ReportList.AutoCursor)
            Me.m_oAutoCursorMode = CType(value, ReportList.AutoSelection)
        End Set
    End Property

    ''' <summary>
    ''' None, Index, First or Last, applied by AutoSelect after each row add; it is ignored while
    ''' Selectable is False.
    ''' </summary>
    Property AutoSelectionMode() As AutoSelection
        Get
            Return Me.m_oAutoSelectionMode
        End Get
        Set(ByVal value As AutoSelection)
            Me.m_oAutoSelectionMode = value
        End Set
    End Property

    ''' <summary>
    ''' When True, moving over a cell selects its row and leaving it clears the selection and the
    ''' current cell.
    ''' </summary>
    Property HoverSelection() As Boolean
        Get
            Return Me.m_bHoverSelection
        End Get
        Set(ByVal value As Boolean)
            Me.m_bHoverSelection = value
        End Set
    End Property

    ''' <summary>
    ''' When False, AutoSelectionMode is ignored and CellMouseEnter turns the selection display off,
    ''' so clicks leave no visible selection.
    ''' </summary>
    Property Selectable() As Boolean
        Get
            Return Me.m_bSelectable
        End Get
        Set(ByVal value As Boolean)
            Me.m_bSelectable = value
        End Set
    End Property

    ''' <summary>
    ''' Or evaluates all three operands; the result is True when the grid or either of its scroll
    ''' bars has focus.
    ''' </summary>
    ReadOnly Property IsFocused() As Boolean
        Get
            Return Me.Focused Or MyBase.VerticalScrollBar.Focused Or MyBase.HorizontalScrollBar.Focused
        End Get
    End Property

    ReadOnly Property IsVerticalScrollBarActive() As Boolean
        Get
            Return Me.m_bIsVerticalScrollBarActive
        End Get
    End Property

    ReadOnly Property IsHorizontalScrollBarActive() As Boolean
        Get
            Return Me.m_bIsHorizontalScrollBarActive
        End Get
    End Property

    ''' <summary>
    ''' Sets a fixed, non-editable layout: headers visible, no user adding, deleting, reordering or
    ''' resizing, single cell selection, and drag and drop allowed for moving rows.
    ''' </summary>
    Public Sub New()
        ' Run FW's regular constructor procedure
        MyBase.New()

        ' Row headers are visible because MouseDown treats a press on a row header as the start of
        ' a row drag.
        MyBase.ColumnHeadersVisible = True
        MyBase.RowHeadersVisible = True

        ' With user row adding off, DefaultNewRowValue of the custom cells is not used for a
        ' placeholder row.
        MyBase.AllowUserToAddRows = False
        MyBase.AllowUserToDeleteRows = False
        MyBase.AllowUserToOrderColumns = False
        MyBase.AllowUserToResizeColumns = False
        MyBase.AllowUserToResizeRows = False
        MyBase.RowHeadersWidthSizeMode = Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        MyBase.ColumnHeadersHeightSizeMode = Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        MyBase.ReadOnly = False
        MyBase.AllowDrop = True
        MyBase.MultiSelect = False
        MyBase.BackgroundColor = System.Drawing.Color.White
        MyBase.GridColor = Drawing.Color.Gainsboro
        ' Selection is by cell; SetSelection still marks whole rows through Rows(i).Selected.
        MyBase.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect

        ' The scroll bar handlers track which bar the mouse is over and give the grid focus when
        ' it enters one.
        AddHandler MyBase.VerticalScrollBar.MouseEnter, AddressOf VScrollBar_MouseEnter
        AddHandler MyBase.VerticalScrollBar.MouseLeave, AddressOf VScrollBar_MouseLeave
        AddHandler MyBase.HorizontalScrollBar.MouseEnter, AddressOf HScrollBar_MouseEnter
        AddHandler MyBase.HorizontalScrollBar.MouseLeave, AddressOf HScrollBar_MouseLeave
        ' When the vertical bar appears or disappears the usable width changes, so relative column
        ' widths are recomputed.
        AddHandler MyBase.VerticalScrollBar.VisibleChanged, AddressOf VScrollBar_VisibleChanged
    End Sub

    Public Sub Initialize()
        ' Relative widths are computed from the current Width, so this should run once the grid
        ' has its final size.
        Me.ResetColumnWidths()
        ' A binding context of the list's own: under Mono the first combo edit would otherwise have
        ' the form create one, and the grid, rebinding to it, would drop that edit.
        Me.BindingContext = New BindingContext
    End Sub

    ''' <summary>
    ''' Removes all rows and columns, leaving property settings such as sorting and auto selection
    ''' in place.
    ''' </summary>
    Public Sub Clear()
        MyBase.Rows.Clear()
        MyBase.Columns.Clear()
    End Sub

    ''' <summary>
    ''' Shortcut for a label column of type Object, sized by Fill, named from its text; the return
    ''' value is the new column's index.
    ''' </summary>
    Public Function AddColumn(ByVal sText As String) As Object
        Return Me.AddColumn(sText, "", ColumnType.Label, Nothing, 0, False, Nothing)
    End Function

    ''' <summary>
    ''' The column name is derived from sText; for example, "Unit Price" becomes "Unit_Price".
    ''' </summary>
    Public Function AddColumn(ByVal sText As String, ByVal oColumnType As ReportList.ColumnType, ByVal oValueType As Type, _
                              Optional ByVal nWidth As Integer = 0, Optional ByVal bIsRelative As Boolean = False, _
                              Optional ByVal oCellStyle As ReportList.CellStyle = Nothing) As Object
        Return Me.AddColumn(sText, "", oColumnType, oValueType, nWidth, bIsRelative, oCellStyle)
    End Function

    ''' <summary>
    ''' Builds a column of the class matching oColumnType, applies name, header, value type, width
    ''' and sort mode, and replaces any existing column of the same name at the same position. It
    ''' returns the column index and recomputes relative widths.
    ''' </summary>
    Public Function AddColumn(ByVal sText As String, ByVal sName As String, _
                              Optional ByVal oColumnType As ReportList.ColumnType = ColumnType.Label, _
                              Optional ByVal oValueType As Type = Nothing, _
                              Optional ByVal nWidth As Integer = 0, _
                              Optional ByVal bIsRelative As Boolean = False, _
                              Optional ByVal oCellStyle As ReportList.CellStyle = Nothing) As Object

        ' SET BLANK NAME TO TEXT IF BLANK
        If String.IsNullOrEmpty(sName) Then
            ' Surrounding spaces are trimmed and each inner space becomes an underscore; for
            ' example, " Unit  Price " becomes "Unit__Price".
            sName = sText.Trim.Replace(" ", "_")
        End If
        ' An explicit name is only trimmed; its inner spaces are kept.
        sName = sName.Trim

        ' SET COMMON COLUMN PROPERTIES
        Dim nIndex As Integer = -1
        Dim oMode As DataGridViewAutoSizeColumnMode = DataGridViewAutoSizeColumnMode.None
        ' Programmatic mode leaves sorting to SortColumn, which the header click handler calls,
        ' instead of the grid's built-in sorting.
        Dim oSortMode As DataGridViewColumnSortMode = If(Me.m_bSortable, DataGridViewColumnSortMode.Programmatic, DataGridViewColumnSortMode.NotSortable)

        ' SET DEFAULT AUTO-SIZE AND SET CELL VALUE TYPE
        If nWidth <= 0 Then
            ' A width of 0 or less lets the column fill the remaining space. A positive relative
            ' width keeps mode None and stores its percentage in Tag; for example, 25 on a
            ' 400-pixel inner area becomes 100 pixels.
            oMode = DataGridViewAutoSizeColumnMode.Fill
        End If
        If IsNothing(oValueType) Then
            ' Object as ValueType makes SortCompare try date, then numeric, then text comparison,
            ' because Object is assignable from every type.
            oValueType = GetType(Object)
        End If

        ' Each branch repeats the same steps for its own column class: set name, type, header,
        ' size mode and sort mode, store the width, then replace or add the column.
        Select Case oColumnType

            Case ColumnType.HyperLink
                ' CREATES HYPER LINK COLUMN (RETURNED GRID (LIST) CELLS SHOULD BE OF LinkItem CLASS TYPE)

                Dim Column As New DataGridViewLinkColumn
                Column.Name = sName
                Column.ValueType = oValueType
                Column.HeaderText = sText
                ' All three link colours are the same, so a visited link looks like an unvisited
                ' one.
                Column.LinkBehavior = LinkBehavior.HoverUnderline
                Column.ActiveLinkColor = Me.m_clrLink
                Column.LinkColor = Me.m_clrLink
                Column.VisitedLinkColor = Me.m_clrLink
                Column.AutoSizeMode = oMode
                Column.SortMode = oSortMode

                If nWidth > 0 Then
                    If bIsRelative Then
                        ' A relative width is kept in Tag, and ResetColumnWidths below turns it
                        ' into pixels.
                        Column.Tag = nWidth
                    Else
                        Column.Width = nWidth
                    End If
                End If
                ' Redefining an existing name removes the old column and inserts the new one at
                ' its index, so the position is kept; removing a column also drops its cells from
                ' existing rows.
                If Me.IsColumn(sName) Then
                    nIndex = MyBase.Columns(sName).Index
                    MyBase.Columns.Remove(sName)
                    MyBase.Columns.Insert(nIndex, Column)
                Else
                    nIndex = MyBase.Columns.Add(Column)
                End If

            Case ColumnType.Image
                ' CREATES IMAGE COLUMN (RETURNED GRID (LIST) CELLS SHOULD BE OF Bitmap CLASS TYPE)

                Dim Column As New DataGridViewImageColumn
                Column.Name = sName
                Column.ValueType = oValueType
                Column.HeaderText = sText
                Column.AutoSizeMode = oMode
                Column.SortMode = oSortMode

                If nWidth > 0 Then
                    If bIsRelative Then
                        Column.Tag = nWidth
                    Else
                        Column.Width = nWidth
                    End If
                End If
                If Me.IsColumn(sName) Then
                    nIndex = MyBase.Columns(sName).Index
                    MyBase.Columns.Remove(sName)
                    MyBase.Columns.Insert(nIndex, Column)
                Else
                    nIndex = MyBase.Columns.Add(Column)
                End If

            Case ColumnType.TextBox
                ' CREATES A TEXTBOX COLUMN (RETURNED GRID (LIST) CELLS SHOULD BE OF TextItem CLASS TYPE)

                Dim Column As New DataGridViewTextBoxColumn
                Column.Name = sName
                Column.ValueType = oValueType
                Column.HeaderText = sText
                Column.AutoSizeMode = oMode
                Column.SortMode = oSortMode

                If nWidth > 0 Then
                    If bIsRelative Then
                        Column.Tag = nWidth
                    Else
                        Column.Width = nWidth
                    End If
                End If
                If Me.IsColumn(sName) Then
                    nIndex = MyBase.Columns(sName).Index
                    MyBase.Columns.Remove(sName)
                    MyBase.Columns.Insert(nIndex, Column)
                Else
                    nIndex = MyBase.Columns.Add(Column)
                End If

            Case ColumnType.CheckBox
                ' CREATES A CHECKBOX COLUMN (RETURNED GRID (LIST) CELLS SHOULD BE OF Boolean CLASS TYPE)

                Dim Column As New DataGridViewCheckBoxColumn
                Column.Name = sName
                Column.ValueType = oValueType
                Column.HeaderText = sText
                Column.AutoSizeMode = oMode
                Column.SortMode = oSortMode

                If nWidth > 0 Then
                    If bIsRelative Then
                        Column.Tag = nWidth
                    Else
                        Column.Width = nWidth
                    End If
                End If
                If Me.IsColumn(sName) Then
                    nIndex = MyBase.Columns(sName).Index
                    MyBase.Columns.Remove(sName)
                    MyBase.Columns.Insert(nIndex, Column)
                Else
                    nIndex = MyBase.Columns.Add(Column)
                End If

            Case ColumnType.ComboBox
                ' CREATES A COMBO BOX COLUMN (RETURNED GRID (LIST) CELLS SHOULD BE OF ComboBoxItem CLASS TYPE)

                Dim Column As New DataGridViewComboBoxColumn
                Column.Name = sName
                Column.ValueType = oValueType
                Column.HeaderText = sText
                Column.AutoSizeMode = oMode
                Column.SortMode = oSortMode

                If nWidth > 0 Then
                    If bIsRelative Then
                        Column.Tag = nWidth
                    Else
                        Column.Width = nWidth
                    End If
                End If
                If Me.IsColumn(sName) Then
                    nIndex = MyBase.Columns(sName).Index
                    MyBase.Columns.Remove(sName)
                    MyBase.Columns.Insert(nIndex, Column)
                Else
                    nIndex = MyBase.Columns.Add(Column)
                End If

            Case ReportList.ColumnType.DateTimePicker
                ' CREATES A DATE PICKER COLUMN (RETURNED GRID (LIST) CELLS SHOULD BE OF Date CLASS TYPE)

                Dim Column As New ReportList.DataGridViewDateTimePickerColumn
                Column.Name = sName
                Column.ValueType = oValueType
                Column.AutoSizeMode = oMode
                Column.HeaderText = sText
                Column.SortMode = oSortMode

                If nWidth > 0 Then
                    If bIsRelative Then
                        Column.Tag = nWidth
                    Else
                        Column.Width = nWidth
                    End If
                End If
                If Me.IsColumn(sName) Then
                    nIndex = MyBase.Columns(sName).Index
                    MyBase.Columns.Remove(sName)
                    MyBase.Columns.Insert(nIndex, Column)
                Else
                    nIndex = MyBase.Columns.Add(Column)
                End If

            Case ColumnType.ColorPicker
                ' CREATES A COLOR SELECTOR COLUMN (RETURNED GRID (LIST) CELLS SHOULD BE OF Color CLASS TYPE)

                Dim Column As New ReportList.DataGridViewColorPickerColumn
                Column.Name = sName
                Column.ValueType = oValueType
                Column.HeaderText = sText
                Column.AutoSizeMode = oMode
                Column.SortMode = oSortMode

                If nWidth > 0 Then
                    If bIsRelative Then
                        Column.Tag = nWidth
                    Else
                        Column.Width = nWidth
                    End If
                End If
                If Me.IsColumn(sName) Then
                    nIndex = MyBase.Columns(sName).Index
                    MyBase.Columns.Remove(sName)
                    MyBase.Columns.Insert(nIndex, Column)
                Else
                    nIndex = MyBase.Columns.Add(Column)
                End If

            Case ReportList.ColumnType.BarGraph, ReportList.ColumnType.ReverseBarGraph
                ' CREATES A NORMAL OR REVERSE BAR GRAPH COLUMN (RETURNED GRID (LIST) CELLS SHOULD BE NUMERIC)

                Dim Column As New ReportList.DataGridViewBarGraphColumn
                Column.Name = sName
                Column.ValueType = oValueType
                Column.HeaderText = sText
                Column.AutoSizeMode = oMode
                Column.SortMode = oSortMode
                ' Only the ReverseBarGraph type sets IsReverse; BarGraph keeps the column's
                ' default of False.
                If oColumnType = ColumnType.ReverseBarGraph Then
                    Column.IsReverse = True
                End If

                If nWidth > 0 Then
                    If bIsRelative Then
                        Column.Tag = nWidth
                    Else
                        Column.Width = nWidth
                    End If
                End If
                If Me.IsColumn(sName) Then
                    nIndex = MyBase.Columns(sName).Index
                    MyBase.Columns.Remove(sName)
                    MyBase.Columns.Insert(nIndex, Column)
                Else
                    nIndex = MyBase.Columns.Add(Column)
                End If

            Case ReportList.ColumnType.Button
                ' CREATES A BUTTON COLUMN (RETURNED CELLS CAN BE OF ANY CLASS TYPE)

                Dim Column As New DataGridViewButtonColumn
                Column.Name = sName
                Column.ValueType = oValueType
                Column.HeaderText = sText
                Column.AutoSizeMode = oMode
                Column.SortMode = oSortMode

                If nWidth > 0 Then
                    If bIsRelative Then
                        Column.Tag = nWidth
                    Else
                        Column.Width = nWidth
                    End If
                End If
                If Me.IsColumn(sName) Then
                    nIndex = MyBase.Columns(sName).Index
                    MyBase.Columns.Remove(sName)
                    MyBase.Columns.Insert(nIndex, Column)
                Else
                    nIndex = MyBase.Columns.Add(Column)
                End If

            Case ReportList.ColumnType.Parameter
                ' CREATES A PARAMETER LIST COLUMN (RETURNED GRID (LIST) CELLS SHOULD BE OF ParameterList CLASS TYPE)

                Dim Column As New ReportList.DataGridViewParameterColumn
                Column.Name = sName
                Column.ValueType = oValueType
                Column.HeaderText = sText
                Column.AutoSizeMode = oMode
                Column.SortMode = oSortMode

                If nWidth > 0 Then
                    If bIsRelative Then
                        Column.Tag = nWidth
                    Else
                        Column.Width = nWidth
                    End If
                End If
                If Me.IsColumn(sName) Then
                    nIndex = MyBase.Columns(sName).Index
                    MyBase.Columns.Remove(sName)
                    MyBase.Columns.Insert(nIndex, Column)
                Else
                    nIndex = MyBase.Columns.Add(Column)
                End If

            Case Else
                ' CREATES A LABEL (possibly MULTI) COLUMN (RETURNED GRID (LIST) CELLS SHOULD BE OF String CLASS TYPE UNLESS NUMERICAL)

                Dim Column As New ReportList.DataGridViewLabelColumn
                Column.Name = sName
                Column.ValueType = oValueType
                Column.HeaderText = sText
                Column.AutoSizeMode = oMode
                Column.SortMode = oSortMode
                ' Stored on the column so CellFormatting can colour by sign and scale percentages
                ' each time a cell is drawn.
                Column.Style = oCellStyle

                If nWidth > 0 Then
                    If bIsRelative Then
                        Column.Tag = nWidth
                    Else
                        Column.Width = nWidth
                    End If
                End If
                If Not IsNothing(oCellStyle) Then
                    If Not IsNothing(oCellStyle.Font) Then
                        Column.DefaultCellStyle.Font = oCellStyle.Font
                    End If
                    ' FontStyle is an enum, so this test always passes: every style sets a font in
                    ' its FontStyle (Regular by default), built from the style's Font or else the
                    ' grid's Font.
                    If Not IsNothing(oCellStyle.FontStyle) Then
                        If Not IsNothing(oCellStyle.Font) Then
                            Column.DefaultCellStyle.Font = New System.Drawing.Font(oCellStyle.Font, oCellStyle.FontStyle)
                        Else
                            Column.DefaultCellStyle.Font = New System.Drawing.Font(Me.Font, oCellStyle.FontStyle)
                        End If
                    End If
                    ' Transparent means unset here, so a style cannot make a column's colour
                    ' transparent.
                    If oCellStyle.ForeColor <> Drawing.Color.Transparent Then
                        Column.DefaultCellStyle.ForeColor = oCellStyle.ForeColor
                    End If
                    If oCellStyle.BackColor <> Drawing.Color.Transparent Then
                        Column.DefaultCellStyle.BackColor = oCellStyle.BackColor
                    End If
                    ' The Format strings are .NET numeric and date format codes applied at display
                    ' time.
                    Select Case oCellStyle.Format
                        Case ReportList.CellStyle.CellStyleFormat.Currency
                            Column.DefaultCellStyle.Format = "c"
                        Case ReportList.CellStyle.CellStyleFormat.Percent
                            ' The escaped % is printed literally, without scaling; CellFormatting
                            ' multiplies by 100 first. For example, 0.256 shows as "25.60%".
                            Column.DefaultCellStyle.Format = "#,0.00\%"
                        Case ReportList.CellStyle.CellStyleFormat.Date
                            Column.DefaultCellStyle.Format = "d"
                    End Select
                End If
                ' Only Double, Long and Integer get defaults: 1234.5 in a Double column shows as
                ' "1,234.50" in an English culture, and Decimal or Single columns show raw text.
                If String.IsNullOrEmpty(Column.DefaultCellStyle.Format) Then
                    If oValueType Is GetType(Double) Then
                        Column.DefaultCellStyle.Format = "n2"
                    ElseIf oValueType Is GetType(Long) OrElse oValueType Is GetType(Integer) Then
                        Column.DefaultCellStyle.Format = "n0"
                    End If
                End If
                If Me.IsColumn(sName) Then
                    nIndex = MyBase.Columns(sName).Index
                    MyBase.Columns.Remove(sName)
                    MyBase.Columns.Insert(nIndex, Column)
                Else
                    nIndex = MyBase.Columns.Add(Column)
                End If

        End Select

        ' Runs after every add, so a relative column is sized immediately from the grid's current
        ' width.
        Me.ResetColumnWidths()

        ' The index is returned boxed as Object.
        Return nIndex
    End Function
    ''' <summary>
    ''' Turns auto-size off first, since Fill would otherwise override the width. A relative value
    ''' is a percentage kept in Tag, and an index out of range is ignored.
    ''' </summary>
    Public Sub SetColumnWidth(ByVal nColumnIndex As Integer, ByVal nWidth As Double, Optional ByVal bIsRelative As Boolean = False)
        If nColumnIndex >= 0 And nColumnIndex < MyBase.Columns.Count Then
            ' The mode stays None afterwards, so later calls cannot return the column to Fill.
            MyBase.Columns(nColumnIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            If bIsRelative Then
                MyBase.Columns(nColumnIndex).Tag = nWidth
            Else
                MyBase.Columns(nColumnIndex).Width = CInt(nWidth)
            End If
            Me.ResetColumnWidths()
        End If
    End Sub
    ''' <summary>
    ''' Only an existing column is redefined. The call goes to the AddColumn overload that derives
    ''' the name from text, so sName also becomes the header text; for example, "Unit_Price" shows
    ''' as "Unit_Price".
    ''' </summary>
    Public Sub SetColumnInfo(ByVal sName As String, _
                              Optional ByVal oColumnType As ReportList.ColumnType = ColumnType.Label, _
                              Optional ByVal oValueType As Type = Nothing, _
                              Optional ByVal nWidth As Integer = 0, _
                              Optional ByVal bIsRelative As Boolean = False, _
                              Optional ByVal oCellStyle As ReportList.CellStyle = Nothing)
        If Me.IsColumn(sName) Then
            ' The derived name matches the existing column only when sName has no spaces around or
            ' inside it; otherwise a new column is appended.
            Me.AddColumn(sName, oColumnType, oValueType, nWidth, bIsRelative, oCellStyle)
        End If
    End Sub
    ''' <summary>
    ''' Same as the overload above, but the header text and the name are given separately, so a
    ''' column can be retitled while keeping its name and position.
    ''' </summary>
    Public Sub SetColumnInfo(ByVal sText As String, ByVal sName As String, _
                              Optional ByVal oColumnType As ReportList.ColumnType = ColumnType.Label, _
                              Optional ByVal oValueType As Type = Nothing, _
                              Optional ByVal nWidth As Integer = 0, _
                              Optional ByVal bIsRelative As Boolean = False, _
                              Optional ByVal oCellStyle As ReportList.CellStyle = Nothing)

        If Me.IsColumn(sName) Then
            Me.AddColumn(sText, sName, oColumnType, oValueType, nWidth, bIsRelative, oCellStyle)
        End If
    End Sub
    ''' <summary>
    ''' When every grid column is named after a table column, values go by name. Otherwise
    ''' table column i feeds grid column i, and the grid's columns must follow the table's
    ''' column order one to one.
    ''' </summary>
    Public Function AddRow(ByVal dr As DataRow) As Integer
        Dim nIndex As Integer = -1

        If Not IsNothing(dr) Then
            Dim oRow As New DataGridViewRow
            ' With no grid columns the name test starts False, so the positional path runs, and
            ' AddRowValue then adds nothing because every index is out of range.
            Dim bByName As Boolean = MyBase.Columns.Count > 0
            For Each clm As DataGridViewColumn In MyBase.Columns
                ' One grid column missing from the table switches the whole row to positional
                ' mapping.
                If Not dr.Table.Columns.Contains(clm.Name) Then bByName = False
            Next
            If bByName Then
                For Each clm As DataGridViewColumn In MyBase.Columns
                    Me.AddRowValue(oRow, clm.Index, dr(clm.Name))
                Next
            Else
                ' Table columns beyond the grid's column count are dropped by AddRowValue's range
                ' check.
                For i As Integer = 0 To dr.Table.Columns.Count - 1
                    Me.AddRowValue(oRow, i, dr(i))
                Next
            End If
            nIndex = MyBase.Rows.Add(oRow)
            ' The row's Index is known only after it has been added, and SetAlternate decides by
            ' it.
            Me.SetAlternate(oRow)
            ' Applies the auto selection or cursor mode to the row just added.
            Me.AutoSelect(nIndex)
        End If

        Return nIndex
    End Function

    ''' <summary>
    ''' Keys with no matching column are skipped. Each value is a string, so a cell is created only
    ''' in columns that accept strings, such as label, button and, for the cell class, combo
    ''' columns.
    ''' </summary>
    Public Function AddRow(ByVal nv As Collections.Specialized.NameValueCollection) As Integer
        Dim nIndex As Integer = -1

        If Not IsNothing(nv) Then
            Dim oRow As New DataGridViewRow
            For Each sKey As String In nv.AllKeys
                If Me.IsColumn(sKey) Then
                    ' Cells are appended in key order, so the keys must follow the grid's column
                    ' order for each value to land in its own column.
                    Me.AddRowValue(oRow, MyBase.Columns(sKey).Index, nv(sKey))
                End If
            Next
            nIndex = MyBase.Rows.Add(oRow)
            Me.SetAlternate(oRow)
            Me.AutoSelect(nIndex)
        End If

        Return nIndex
    End Function

    ''' <summary>
    ''' Same as the NameValueCollection overload with typed values; LoadRowsFromDataObject uses it
    ''' for each dictionary.
    ''' </summary>
    Public Function AddRow(ByVal nv As Dictionary(Of String, Object)) As Integer
        Dim nIndex As Integer = -1

        If Not IsNothing(nv) Then
            Dim oRow As New DataGridViewRow
            For Each sKey As String In nv.Keys
                If Me.IsColumn(sKey) Then
                    Me.AddRowValue(oRow, MyBase.Columns(sKey).Index, nv(sKey))
                End If
            Next
            nIndex = MyBase.Rows.Add(oRow)
            Me.SetAlternate(oRow)
            Me.AutoSelect(nIndex)
        End If

        Return nIndex
    End Function

    ''' <summary>
    ''' The values map to columns by position; values beyond the column count are dropped.
    ''' </summary>
    Public Function AddRow(ByVal oValues As List(Of Object)) As Integer
        Dim nIndex As Integer = -1

        If Not IsNothing(oValues) Then
            Dim oRow As New DataGridViewRow
            For i As Integer = 0 To oValues.Count - 1
                Me.AddRowValue(oRow, i, oValues.Item(i))
            Next
            nIndex = MyBase.Rows.Add(oRow)
            Me.SetAlternate(oRow)
            Me.AutoSelect(nIndex)
        End If

        Return nIndex
    End Function

    ''' <summary>
    ''' A single String argument, as AddHeader passes, lands here as a one-element array. Values
    ''' beyond the column count are dropped by AddRowValues.
    ''' </summary>
    Public Function AddRow(ByVal ParamArray oValues() As Object) As Integer
        Dim nIndex As Integer
        Dim Row As New DataGridViewRow
        Me.AddRowValues(Row, oValues)
        nIndex = MyBase.Rows.Add(Row)
        Me.SetAlternate(Row)
        Me.AutoSelect(nIndex)

        Return nIndex
    End Function

    ''' <summary>
    ''' Adds a row with no values; the grid supplies the cells, and it goes through alternate
    ''' colouring and auto selection like any other row.
    ''' </summary>
    Public Function NewRow() As Integer
        Dim nIndex As Integer
        Dim oRow As New DataGridViewRow
        nIndex = MyBase.Rows.Add(oRow)
        Me.SetAlternate(oRow)
        Me.AutoSelect(nIndex)
        Return nIndex
    End Function

    ''' <summary>
    ''' Returns the row index, or -1 when the index is out of range. Values are applied by position
    ''' through SetRowValue, which ignores those whose type does not fit the column.
    ''' </summary>
    Public Function EditRow(ByVal nIndex As Integer, ByVal ParamArray oValues() As Object) As Integer

        Dim nResult As Integer = -1

        If nIndex < MyBase.Rows.Count And nIndex >= 0 Then
            Me.SetRowValues(MyBase.Rows(nIndex), oValues)
            nResult = nIndex
        End If

        Return nResult
    End Function

    ''' <summary>
    ''' Returns the column index on success and -1 when either index is out of range. The style is
    ''' applied to the cell after its value is set.
    ''' </summary>
    Public Function EditCell(ByVal nRowIndex As Integer, ByVal nColumnIndex As Integer, ByVal oValue As Object, Optional ByVal oCellStyle As ReportList.CellStyle = Nothing) As Integer

        Dim nResult As Integer = -1

        If nRowIndex < MyBase.Rows.Count And nRowIndex >= 0 And nColumnIndex < MyBase.Columns.Count And nColumnIndex >= 0 Then
            Me.SetRowValue(MyBase.Rows(nRowIndex), nColumnIndex, oValue)
            Me.SetCellStyle(nRowIndex, nColumnIndex, oCellStyle)
            nResult = nColumnIndex
        End If

        Return nResult

    End Function
    ''' <summary>
    ''' Applies a CellStyle to a single cell. Indices out of range and a Nothing style are ignored,
    ''' and Transparent colours are skipped.
    ''' </summary>
    Public Sub SetCellStyle(ByVal nRowIndex As Integer, ByVal nColumnIndex As Integer, Optional ByVal oCellStyle As ReportList.CellStyle = Nothing)
        If nRowIndex < MyBase.Rows.Count And nRowIndex >= 0 And nColumnIndex < MyBase.Columns.Count And nColumnIndex >= 0 Then
            If Not IsNothing(oCellStyle) Then
                If Not IsNothing(oCellStyle.Font) Then
                    MyBase.Rows(nRowIndex).Cells(nColumnIndex).Style.Font = oCellStyle.Font
                End If
                ' This test always passes, since FontStyle is an enum. The cell font becomes the
                ' column's default font, or the grid's when the column has none, in the style's
                ' FontStyle; for example, AddHeader's Bold gives a bold copy of the grid font.
                If Not IsNothing(oCellStyle.FontStyle) Then
                    Dim f As Font = MyBase.Columns(nColumnIndex).DefaultCellStyle.Font
                    If IsNothing(f) Then f = MyBase.Font
                    MyBase.Rows(nRowIndex).Cells(nColumnIndex).Style.Font = New System.Drawing.Font(f, oCellStyle.FontStyle)
                End If
                ' Transparent means unset, so it cannot clear a colour set earlier.
                If oCellStyle.ForeColor <> Drawing.Color.Transparent Then
                    MyBase.Rows(nRowIndex).Cells(nColumnIndex).Style.ForeColor = oCellStyle.ForeColor
                End If
                If oCellStyle.BackColor <> Drawing.Color.Transparent Then
                    MyBase.Rows(nRowIndex).Cells(nColumnIndex).Style.BackColor = oCellStyle.BackColor
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads a cell converted according to its column's class. A row index out of range or an
    ''' unrecognised column class gives Nothing, while a column index out of range throws from
    ''' Columns.
    ''' </summary>
    Public Function GetRowValue(ByVal nRowIndex As Integer, ByVal nColumnIndex As Integer) As Object
        Dim oValue As Object = Nothing
        If nRowIndex >= 0 And nRowIndex < MyBase.Rows.Count Then
            ' The cascade order matters only for classes that derive from one another; with
            ' IsAssignableFrom, a DataGridViewParameterColumn fails the button test and reaches
            ' its own branch.
            If MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(DataGridViewLinkColumn)) Then
                ' For a link column the result is the Link stored in Tag, not the Title shown; for
                ' example, a LinkItem("Help", "help.txt") cell returns "help.txt".
                oValue = CStr(MyBase.Rows(nRowIndex).Cells(nColumnIndex).Tag)
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(DataGridViewImageColumn)) Then
                oValue = CType(MyBase.Rows(nRowIndex).Cells(nColumnIndex).Value, System.Drawing.Bitmap)
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(DataGridViewTextBoxColumn)) Then
                oValue = CStr(MyBase.Rows(nRowIndex).Cells(nColumnIndex).Value)
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(DataGridViewCheckBoxColumn)) Then
                oValue = CBool(MyBase.Rows(nRowIndex).Cells(nColumnIndex).Value)
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(DataGridViewComboBoxColumn)) Then
                oValue = MyBase.Rows(nRowIndex).Cells(nColumnIndex).Value
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(ReportList.DataGridViewDateTimePickerColumn)) Then
                oValue = CDate(MyBase.Rows(nRowIndex).Cells(nColumnIndex).Value)
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(ReportList.DataGridViewColorPickerColumn)) Then
                oValue = CType(MyBase.Rows(nRowIndex).Cells(nColumnIndex).Value, System.Drawing.Color)
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(ReportList.DataGridViewBarGraphColumn)) Then
                oValue = CDec(MyBase.Rows(nRowIndex).Cells(nColumnIndex).Value)
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(DataGridViewButtonColumn)) Then
                oValue = CStr(MyBase.Rows(nRowIndex).Cells(nColumnIndex).Value)
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(ReportList.DataGridViewParameterColumn)) Then
                ' A parameter column returns the cell's ParameterList, not its "Parameters"
                ' caption.
                oValue = CType(MyBase.Rows(nRowIndex).Cells(nColumnIndex), ReportList.DataGridViewParameterCell).List
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(ReportList.DataGridViewLabelColumn)) Then
                oValue = CStr(MyBase.Rows(nRowIndex).Cells(nColumnIndex).Value)
            End If
        End If
        Return oValue
    End Function
    ''' <summary>
    ''' An unknown name gives Nothing, because the Columns indexer by name returns Nothing for a
    ''' missing column.
    ''' </summary>
    Public Function GetRowValue(ByVal nRowIndex As Integer, ByVal sColumn As String) As Object
        Dim oValue As Object = Nothing
        If Not IsNothing(MyBase.Columns(sColumn)) Then
            oValue = Me.GetRowValue(nRowIndex, MyBase.Columns(sColumn).Index)
        End If
        Return oValue
    End Function
    ''' <summary>
    ''' Returns the removed index, or -1 when nothing is selected. The selection then moves to the
    ''' row now at that index, or to the new last row; for example, removing index 2 of 3 rows
    ''' selects index 1.
    ''' </summary>
    Public Function RemoveSelectedItem() As Integer
        Dim nResult As Integer = -1
        Dim nIndex As Integer = Me.GetSelectedIndex()
        If nIndex >= 0 Then
            MyBase.Rows.RemoveAt(nIndex)
            nResult = nIndex
            ' When the grid becomes empty this gives -1, and SetSelection then only clears the
            ' selection.
            If nIndex >= MyBase.Rows.Count Then
                nIndex = MyBase.Rows.Count - 1
            End If
            Me.SetSelection(nIndex)
        End If
        Return nResult
    End Function
    ''' <summary>
    ''' Moves the current cell to column 0 of the row without selecting it; an index out of range,
    ''' or a grid with no columns, clears the current cell.
    ''' </summary>
    Public Sub SetCursor(ByVal nRowIndex As Integer)

        If nRowIndex < MyBase.Rows.Count And nRowIndex >= 0 And MyBase.Columns.Count > 0 Then
            MyBase.CurrentCell = MyBase.Rows(nRowIndex).Cells(0)
        Else
            MyBase.CurrentCell = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Selects one row and makes its first cell current. An index out of range, or no columns,
    ''' clears both.
    ''' </summary>
    Public Sub SetSelection(ByVal nRowIndex As Integer)
        If nRowIndex < MyBase.Rows.Count And nRowIndex >= 0 And MyBase.Columns.Count > 0 Then
            MyBase.ClearSelection()
            ' Set before Selected, so the SelectionChanged handler keeps this selection instead of
            ' clearing it.
            Me.m_bShowSelection = True
            MyBase.Rows(nRowIndex).Selected = True
            MyBase.CurrentCell = MyBase.Rows(nRowIndex).Cells(0)
        Else
            MyBase.ClearSelection()
            MyBase.CurrentCell = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Returns String.Empty, not Nothing, when no row is selected or the index is past the last
    ''' column. Only the upper bound is checked, so a negative index throws.
    ''' </summary>
    Public Function GetSelectedValueByIndex(ByVal nColumnIndex As Integer) As Object
        Dim oValue As Object = String.Empty
        If nColumnIndex < MyBase.Columns.Count Then
            Dim nRowIndex As Integer = Me.GetSelectedIndex()
            If nRowIndex >= 0 Then
                oValue = MyBase.Rows(nRowIndex).Cells(nColumnIndex).Value
            End If
        End If
        Return oValue
    End Function
    ''' <summary>
    ''' Same as GetSelectedValueByIndex but by column name; an empty or unknown name gives
    ''' String.Empty.
    ''' </summary>
    Public Function GetSelectedValueByName(ByVal sColumnName As String) As Object
        Dim oValue As Object = String.Empty
        If Not String.IsNullOrEmpty(sColumnName) AndAlso Me.IsColumn(sColumnName) Then
            Dim nRowIndex As Integer = Me.GetSelectedIndex()
            If nRowIndex >= 0 Then
                oValue = MyBase.Rows(nRowIndex).Cells(sColumnName).Value
            End If
        End If
        Return oValue
    End Function
    ''' <summary>
    ''' Finds the active row, taking the first of the selected rows, then the first selected cell,
    ''' then the current cell.
    ''' </summary>
    Public Function GetSelectedIndex() As Integer
        Dim nIndex As Integer = -1
        ' A row index outside the grid, such as -1 for a header cell, is turned into -1.
        If MyBase.SelectedRows.Count > 0 Or MyBase.SelectedCells.Count > 0 Or MyBase.CurrentCell IsNot Nothing Then
            Dim nResult As Integer = -1
            If MyBase.SelectedRows.Count > 0 Then
                nResult = MyBase.SelectedRows(0).Index
            ElseIf MyBase.SelectedCells.Count > 0 Then
                nResult = MyBase.SelectedCells(0).RowIndex
            ElseIf MyBase.CurrentCell IsNot Nothing Then
                nResult = MyBase.CurrentCell.RowIndex
            End If
            If nResult < MyBase.Rows.Count And nResult >= 0 Then
                nIndex = nResult
            End If
        End If
        Return nIndex
    End Function
    ''' <summary>
    ''' True when the grid has a column with this Name; Columns by name returns Nothing otherwise.
    ''' </summary>
    Public Function IsColumn(ByVal sColumnName As String) As Boolean
        Return Not IsNothing(MyBase.Columns(sColumnName))
    End Function
    ''' <summary>
    ''' Sorts again by the column and direction already in effect, which LoadRowsFromData and
    ''' LoadRowsFromDataObject use after replacing rows. The header glyph is set again before
    ''' sorting.
    ''' </summary>
    Public Sub Resort()
        If Not IsNothing(SortedColumn) Then
            Dim oDirection As System.ComponentModel.ListSortDirection
            If MyBase.SortOrder = SortOrder.Ascending Then
                oDirection = ListSortDirection.Ascending
                SortedColumn.HeaderCell.SortGlyphDirection = SortOrder.Ascending
            Else
                oDirection = ListSortDirection.Descending
                SortedColumn.HeaderCell.SortGlyphDirection = SortOrder.Descending
            End If
            ' The grid raises SortCompare for each pair, so the custom date, numeric and text
            ' ordering applies here as well.
            Sort(SortedColumn, oDirection)
        End If
    End Sub
    ''' <summary>
    ''' Recomputes relative column widths before repainting, since a resize changes the available
    ''' width.
    ''' </summary>
    Public Sub Redraw()
        Me.ResetColumnWidths()
        MyBase.Refresh()
    End Sub
    ''' <summary>
    ''' Clears the effect of Find by making every row visible again.
    ''' </summary>
    Public Sub ShowAllRows()
        For i As Integer = 0 To MyBase.Rows.Count - 1
            MyBase.Rows(i).Visible = True
        Next
        Redraw()
    End Sub
    ''' <summary>
    ''' Filters rows instead of moving to them: each row stays visible only if one of the listed
    ''' columns matches. It returns True when any row matched; a missing field name, empty search
    ''' text or no fields changes nothing and returns False.
    ''' </summary>
    Public Function Find(ByVal oValue As Object, ByVal oType As FindType, ByVal ParamArray sFields() As String) As Boolean
        Dim bResult As Boolean = False
        If Not IsNothing(oValue) AndAlso sFields.Length > 0 Then
            Dim sText As String = oValue.ToString()
            If Not String.IsNullOrEmpty(sText) Then
                ' FIRST VERIFY THAT ALL COLUMN SEARCH FIELDS EXIST
                Dim bVerified As Boolean = True
                ' Every field is checked before any row is hidden, so one wrong name leaves all
                ' rows as they were.
                For Each sColumn As String In sFields
                    If Not Me.IsColumn(sColumn) Then
                        ' FIELD DOES NOT EXIST
                        bVerified = False
                        Exit For
                    End If
                Next
                ' SEARCH TO SHOW/HIDE THE ROWS ACCORDING TO EXACT MODE SPECIFIED
                If bVerified Then
                    Dim bFound As Boolean
                    Dim sColumn As String
                    Dim sValue As String
                    ' For example, searching "an": ExactPartial shows "Andrew" but not "Joan",
                    ' Partial shows both, PartialExact shows "Joan", and Exact shows neither.
                    For i As Integer = 0 To MyBase.Rows.Count - 1
                        bFound = False
                        For Each sColumn In sFields
                            ' A cell holding Nothing reads as empty text and never matches.
                            sValue = CStr(MyBase.Rows(i).Cells(sColumn).Value)
                            ' A cell shorter than the search text cannot match in any mode, so it
                            ' is skipped before comparing.
                            If Not String.IsNullOrEmpty(sValue) AndAlso sValue.Length >= sText.Length Then
                                If oType = FindType.ExactPartial Then
                                    If sValue.ToLower().IndexOf(sText.ToLower()) = 0 Then
                                        bFound = True
                                    End If
                                ElseIf oType = FindType.Partial Then
                                    If sValue.ToLower().IndexOf(sText.ToLower()) <> -1 Then
                                        bFound = True
                                    End If
                                ElseIf oType = FindType.PartialExact Then
                                    If sValue.ToLower().EndsWith(sText.ToLower()) Then
                                        bFound = True
                                    End If
                                Else
                                    If sText.ToLower() = sValue.ToLower() Then
                                        bFound = True
                                    End If
                                End If
                            End If
                            If bFound Then Exit For
                        Next
                        ' Rows are hidden, not removed; ShowAllRows restores them.
                        MyBase.Rows(i).Visible = bFound
                        If bFound Then bResult = True
                    Next
                End If
            End If
        End If
        Return bResult
    End Function
    ''' <summary>
    ''' Adds a section row whose first cell holds the title in bold black on Gainsboro, and gives
    ''' the second column the same grey background.
    ''' </summary>
    Public Sub AddHeader(ByVal sTitle As String)
        Dim nIndex As Integer = Me.AddRow(sTitle)
        Me.SetCellStyle(nIndex, 0, New ReportList.CellStyle(Drawing.FontStyle.Bold, Drawing.Color.Black, Drawing.Color.Gainsboro))
        ' With a Transparent foreground, only the grey background is applied; on a grid with one
        ' column, the column index 1 is out of range and the call is ignored.
        Me.SetCellStyle(nIndex, 1, New ReportList.CellStyle(Drawing.Color.Transparent, Drawing.Color.Gainsboro))
    End Sub
    ''' <summary>
    ''' Adds a two-value row, title then text, through the ParamArray AddRow.
    ''' </summary>
    Public Sub AddItem(ByVal sTitle As String, ByVal sText As String)
        Me.AddRow(sTitle, sText)
    End Sub
    ''' <summary>
    ''' Adds the title first, then writes the text into column 1 through EditCell in the given
    ''' foreground colour. SetRowValue stores it only when column 1 is a label column and the text
    ''' is a String.
    ''' </summary>
    Public Sub AddItem(ByVal sTitle As String, ByVal sText As String, ByVal clr As System.Drawing.Color)
        Dim nIndex As Integer = Me.AddRow(sTitle)
        Me.EditCell(nIndex, 1, sText, New ReportList.CellStyle(clr))
    End Sub
    ''' <summary>
    ''' Rebuilds the columns from a DataTable, skipping names in the ignore list. Each kept column
    ''' becomes a label column typed like its DataColumn, with a generated header and, for numeric
    ''' columns, a style chosen from the data's minimum and maximum.
    ''' </summary>
    Public Function LoadColumnsFromData(ByVal dt As DataTable, Optional ByVal arIgnoreColumns() As String = Nothing) As Boolean

        Dim bResult As Boolean = False

        If Not IsNothing(dt) AndAlso dt.Columns.Count > 0 Then
            ' Only the columns are cleared here; the caller supplies rows afterwards.
            MyBase.Columns.Clear()
            Dim nIndex As Integer = 0
            Dim bAdd As Boolean
            For Each dc As DataColumn In dt.Columns
                bAdd = True
                If Not IsNothing(arIgnoreColumns) Then
                    For Each sColumn As String In arIgnoreColumns
                        ' The ignore list is matched ignoring case; for example, "id" skips a
                        ' column named "ID".
                        If String.Compare(dc.ColumnName, sColumn, True) = 0 Then
                            bAdd = False
                            Exit For
                        End If
                    Next
                End If
                If bAdd Then
                    ' SET COLUMN DATA PROPERTIES
                    Dim sText As String = ZalvaRo.Objects.Formatter.FormatTitle(dc.ColumnName)
                    Dim oType As Type = dc.DataType
                    Dim oCellStyle As ReportList.CellStyle = Nothing

                    ' The style rules: a negative minimum adds green and red sign colours, and a
                    ' maximum of magnitude at most 1 adds Percent. For example, -0.2 and 0.5 get
                    ' both, -5 and 10 get colours only, 0.1 and 0.9 get Percent only, and 3 and 7
                    ' get no style.
                    If Me.IsTypeNumeric(oType) Then
                        Dim nMin As Double = Double.MaxValue
                        Dim nMax As Double = Double.MinValue
                        Dim nAvg As Double = 0
                        Dim nCount As Integer = 0
                        Dim nValue As Double
                        For Each dr As DataRow In dt.Rows
                            nValue = 0
                            ' DBNull converts to an empty string, TryParse fails and leaves 0, so
                            ' null cells count as 0; for example, values 5 and null give a minimum
                            ' of 0.
                            Double.TryParse(Convert.ToString(dr(dc.ColumnName)), nValue)
                            If nValue < nMin Then nMin = nValue
                            If nValue > nMax Then nMax = nValue
                            nAvg += nValue
                            nCount += 1
                        Next
                        If nCount > 0 Then
                            nAvg /= nCount
                        End If
                        ' The first test on Math.Abs(nMin) always holds, so the condition reduces
                        ' to a negative minimum or a maximum within 1. An empty table keeps nMax
                        ' at Double.MinValue, whose magnitude exceeds 1, so it gets no style.
                        If nMin < 0 OrElse (Math.Abs(nMin) >= 0 AndAlso Math.Abs(nMax) <= 1) Then
                            oCellStyle = New ReportList.CellStyle
                            If nMin < 0 Then
                                oCellStyle.PositiveColor = System.Drawing.Color.Green
                                oCellStyle.NegativeColor = System.Drawing.Color.Red
                            End If
                            If Math.Abs(nMin) >= 0 AndAlso Math.Abs(nMax) <= 1 Then
                                oCellStyle.Format = ReportList.CellStyle.CellStyleFormat.Percent
                            End If
                        End If
                    End If

                    ' ADD THE COLUMN
                    Me.AddColumn(sText, dc.ColumnName, ColumnType.Label, oType, 0, False, oCellStyle)
                    nIndex += 1
                End If
            Next
        End If

        Return bResult
    End Function
    ''' <summary>
    ''' Replaces all rows with the table's rows, then reapplies the current sort and redraws. An
    ''' empty or Nothing table leaves the existing rows untouched.
    ''' </summary>
    Public Function LoadRowsFromData(ByVal dt As DataTable) As Boolean

        Dim bResult As Boolean = False

        ' Rows are cleared only inside this check, so loading an empty table does not blank the
        ' grid.
        If Not IsNothing(dt) AndAlso dt.Rows.Count > 0 Then

            ' CLEAR ROWS BEFORE LOADING NEW DATA
            MyBase.Rows.Clear()

            ' ADD THE DATA
            For Each dr As DataRow In dt.Rows
                Me.AddRow(dr)
            Next

            ' The sort column survives reloading, so the new rows appear in the order the user
            ' last chose.
            Me.Resort()
            Me.Redraw()

        End If

        Return bResult
    End Function
    ''' <summary>
    ''' Replaces everything: columns first, since rows need them. Columns built here are named after
    ''' the table columns, so AddRow(DataRow) maps values by name even when some columns were
    ''' ignored.
    ''' </summary>
    Public Function LoadFromData(ByVal dt As DataTable, Optional ByVal arIgnoreColumns() As String = Nothing) As Boolean

        Dim bResult As Boolean = False

        If Not IsNothing(dt) AndAlso dt.Columns.Count > 0 Then

            ' CLEAR EVERTHING IN THE GRID
            Me.Columns.Clear()
            Me.Rows.Clear()

            ' ADD DATA COLUMNS
            Me.LoadColumnsFromData(dt, arIgnoreColumns)

            ' ADD DATA ROWS
            Me.LoadRowsFromData(dt)

        End If

        Return bResult
    End Function
    ''' <summary>
    ''' Builds columns from the keys and values of the first dictionary only. The other dictionaries
    ''' are read only for numeric statistics, so each must contain every kept key of the first, or
    ''' the lookup throws.
    ''' </summary>
    Public Function LoadColumnsFromDataObject(ByVal dt As List(Of Dictionary(Of String, Object)), ByVal ParamArray arIgnoreColumns() As String) As Boolean

        Dim bResult As Boolean = False

        ' A list that is empty, or whose first dictionary has no keys, leaves the grid unchanged.
        If Not IsNothing(dt) AndAlso dt.Count > 0 AndAlso Not IsNothing(dt(0).Keys) AndAlso dt(0).Keys.Count > 0 Then
            MyBase.Columns.Clear()
            Dim nIndex As Integer = 0
            Dim bAdd As Boolean
            For Each sKey As String In dt(0).Keys
                bAdd = True
                If Not IsNothing(arIgnoreColumns) Then
                    For Each sColumn As String In arIgnoreColumns
                        If String.Compare(sKey, sColumn, True) = 0 Then
                            bAdd = False
                            Exit For
                        End If
                    Next
                End If
                If bAdd Then
                    ' SET COLUMN DATA PROPERTIES
                    Dim sText As String = ZalvaRo.Objects.Formatter.FormatTitle(sKey)
                    ' The type comes from the first dictionary's value only. A Decimal or Single
                    ' value there gives String, so such a column gets neither numeric styling nor
                    ' a numeric format.
                    Dim oType As Type = Me.GetDataType(dt(0).Item(sKey))
                    Dim oCellStyle As ReportList.CellStyle = Nothing

                    If Me.IsTypeNumeric(oType) Then
                        Dim nMin As Double = Double.MaxValue
                        Dim nMax As Double = Double.MinValue
                        Dim nAvg As Double = 0
                        Dim nCount As Integer = 0
                        Dim nValue As Double
                        For Each odt As Dictionary(Of String, Object) In dt
                            nValue = 0
                            ' CStr of Nothing fails TryParse and counts as 0, in the same way as
                            ' DBNull in LoadColumnsFromData.
                            Double.TryParse(CStr(odt.Item(sKey)), nValue)
                            If nValue < nMin Then nMin = nValue
                            If nValue > nMax Then nMax = nValue
                            nAvg += nValue
                            nCount += 1
                        Next
                        If nCount > 0 Then
                            nAvg /= nCount
                        End If
                        If nMin < 0 OrElse (Math.Abs(nMin) >= 0 AndAlso Math.Abs(nMax) <= 1) Then
                            oCellStyle = New ReportList.CellStyle
                            If nMin < 0 Then
                                oCellStyle.PositiveColor = System.Drawing.Color.Green
                                oCellStyle.NegativeColor = System.Drawing.Color.Red
                            End If
                            If Math.Abs(nMin) >= 0 AndAlso Math.Abs(nMax) <= 1 Then
                                oCellStyle.Format = ReportList.CellStyle.CellStyleFormat.Percent
                            End If
                        End If
                    End If

                    ' ADD THE COLUMN
                    Me.AddColumn(sText, sKey, ColumnType.Label, oType, 0, False, oCellStyle)
                    nIndex += 1
                End If
            Next
        End If

        Return bResult

    End Function
    ''' <summary>
    ''' Rows are added through the dictionary AddRow, so keys without a grid column, including
    ''' ignored ones, are skipped.
    ''' </summary>
    Public Function LoadRowsFromDataObject(ByVal dt As List(Of Dictionary(Of String, Object)), Optional ByVal arIgnoreColumns() As String = Nothing) As Boolean

        Dim bResult As Boolean = False

        If Not IsNothing(dt) AndAlso dt.Count > 0 AndAlso Not IsNothing(dt(0).Keys) AndAlso dt(0).Keys.Count > 0 Then

            ' CLEAR ROWS BEFORE LOADING NEW DATA
            MyBase.Rows.Clear()

            ' ADD THE DATA
            For Each odt As Dictionary(Of String, Object) In dt
                Me.AddRow(odt)
            Next

            Me.Resort()
            Me.Redraw()

        End If

        Return bResult

    End Function
    ''' <summary>
    ''' Clears the grid, builds columns from the first dictionary, then adds all rows and reapplies
    ''' the current sort.
    ''' </summary>
    Public Function LoadFromDataObject(ByVal dt As List(Of Dictionary(Of String, Object)), Optional ByVal arIgnoreColumns() As String = Nothing) As Boolean

        Dim bResult As Boolean = False

        If Not IsNothing(dt) AndAlso dt.Count > 0 AndAlso Not IsNothing(dt(0).Keys) AndAlso dt(0).Keys.Count > 0 Then

            ' CLEAR EVERTHING IN THE GRID
            Me.Columns.Clear()
            Me.Rows.Clear()

            ' ADD DATA COLUMNS
            Me.LoadColumnsFromDataObject(dt, arIgnoreColumns)

            ' ADD DATA ROWS
            Me.LoadRowsFromDataObject(dt, Nothing)

        End If

        Return bResult
    End Function
    ''' <summary>
    ''' Sorts by a column, choosing the direction by toggling. The same column sorted ascending goes
    ''' descending; any other case goes ascending, and the previous column's glyph is cleared.
    ''' oDirection applies only when no column has been sorted yet.
    ''' </summary>
    Public Sub SortColumn(ByVal nIndex As Integer, Optional ByVal oDirection As ListSortDirection = ListSortDirection.Ascending)

        If nIndex >= 0 And nIndex < MyBase.Columns.Count Then

            Dim oNewDirection As ListSortDirection
            Dim oColumn As DataGridViewColumn = MyBase.Columns(nIndex)
            Dim oLastColumn As DataGridViewColumn = MyBase.SortedColumn
            oNewDirection = oDirection

            ' GET CURRENT INFO FROM SORTED COLUMN AND ADJUST NEW SORT DIRECTION ACCORDING TO RULE
            If oLastColumn IsNot Nothing Then
                ' For example, clicking the sorted ascending column sorts it descending; clicking
                ' it again finds Descending and sorts ascending.
                If oLastColumn Is oColumn AndAlso MyBase.SortOrder = SortOrder.Ascending Then
                    oNewDirection = ListSortDirection.Descending
                Else
                    oNewDirection = ListSortDirection.Ascending
                    ' Only a different column reaches this when a sort exists, so its old glyph is
                    ' cleared.
                    oLastColumn.HeaderCell.SortGlyphDirection = SortOrder.None
                End If
            End If

            ' SET THE SORT DIRECTION ON THE NEW COLUMN HEADER AND PERFORM THE SORT
            If oNewDirection = ListSortDirection.Ascending Then
                oColumn.HeaderCell.SortGlyphDirection = SortOrder.Ascending
            Else
                oColumn.HeaderCell.SortGlyphDirection = SortOrder.Descending
            End If
            ' Sorting raises SortCompare, so the custom date, numeric and text ordering applies.
            Me.Sort(oColumn, oNewDirection)

        End If

    End Sub
    Public Sub SortColumn(ByVal sName As String, Optional ByVal oDirection As ListSortDirection = ListSortDirection.Ascending)
        If Me.IsColumn(sName) Then
            Me.SortColumn(MyBase.Columns(sName).Index, oDirection)
        End If
    End Sub
    ''' <summary>
    ''' Applies the auto selection or cursor mode after a row is added. The index is clamped to the
    ''' row range, and when both modes are None, or the grid has no rows or columns, the current
    ''' cell is cleared.
    ''' </summary>
    Private Sub AutoSelect(ByVal nRowIndex As Integer)

        ' VERIFY INDEX
        If nRowIndex < 0 Then
            nRowIndex = 0
        End If
        ' Clamping means a too-large index selects the last row instead of being ignored.
        If nRowIndex >= MyBase.Rows.Count Then
            nRowIndex = MyBase.Rows.Count - 1
        End If

        ' Selection mode wins while Selectable is True; otherwise the cursor mode moves only the
        ' current cell. With Last, each added row becomes the selected one.
        If nRowIndex < MyBase.Rows.Count And nRowIndex >= 0 And MyBase.Columns.Count > 0 Then

            ' DETERMINE IF INITIAL/DEFAULT AUTO-SELECTION CRITERIA EXIST
            If Me.m_oAutoSelectionMode <> AutoSelection.None And Me.m_bSelectable Then

                ' SHOW SELECTION WHEN SELECTION EXISTS
                Me.m_bShowSelection = True

                ' AUTO SELECTS FIRST, LAST AND SPECIFIED ROW INDEX
                If Me.m_oAutoSelectionMode = AutoSelection.First Then
                    ' First reselects row 0 after every add, so adding rows never moves the
                    ' selection away from the top.
                    Me.SetSelection(0)
                ElseIf Me.m_oAutoSelectionMode = AutoSelection.Index Then
                    Me.SetSelection(nRowIndex)
                ElseIf Me.m_oAutoSelectionMode = AutoSelection.Last Then
                    Me.SetSelection(MyBase.Rows.Count - 1)
                End If

            Else

                ' DETERMINE IF AUTO-SELECTION CRITERIA FOR CURRENT CELL EXIST
                If Me.m_oAutoCursorMode <> AutoSelection.None Then

                    ' SHOW SELECTION WHEN SELECTION EXISTS
                    Me.m_bShowSelection = True

                    ' AUTO SELECTS FIRST, LAST AND SPECIFIED ROW INDEX
                    If Me.m_oAutoCursorMode = AutoSelection.First Then
                        Me.SetCursor(0)
                    ElseIf Me.m_oAutoCursorMode = AutoSelection.Index Then
                        Me.SetCursor(nRowIndex)
                    ElseIf Me.m_oAutoCursorMode = AutoSelection.Last Then
                        Me.SetCursor(MyBase.Rows.Count - 1)
                    End If

                Else

                    ' RESET AUTO-SELECTION
                    MyBase.CurrentCell = Nothing

                End If

            End If

        Else

            ' RESET AUTO-SELECTION
            MyBase.CurrentCell = Nothing

        End If

    End Sub
    ''' <summary>
    ''' Values are matched to columns by position; values beyond the column count are dropped.
    ''' </summary>
    Private Sub AddRowValues(ByRef oRow As DataGridViewRow, ByVal ParamArray oValues() As Object)
        Dim nLength As Integer = oValues.Length
        If nLength > MyBase.Columns.Count Then
            nLength = MyBase.Columns.Count
        End If
        For i As Integer = 0 To nLength - 1
            Me.AddRowValue(oRow, i, oValues(i))
        Next
    End Sub
    ''' <summary>
    ''' Creates the cell class for the column's class, but only when the value's runtime type is the
    ''' one that class expects; a mismatched value adds no cell. It returns the cell's position in
    ''' the row, or -1 when the value was skipped.
    ''' </summary>
    Private Function AddRowValue(ByRef oRow As DataGridViewRow, ByVal nColumnIndex As Integer, ByVal oValue As Object) As Integer

        Dim nResult As Integer = -1

        ' Every branch except bar graph and label calls oValue.GetType directly, so a Nothing
        ' value in those columns raises a NullReferenceException.
        If nColumnIndex >= 0 AndAlso nColumnIndex < MyBase.Columns.Count Then

            ' HYPER LINK
            If MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(DataGridViewLinkColumn)) Then
                ' The value test is the value's runtime type being assignable from LinkItem, which
                ' holds only for a LinkItem itself.
                If oValue.GetType.IsAssignableFrom(GetType(LinkItem)) Then
                    Dim Cell As New DataGridViewLinkCell()
                    Dim LI As LinkItem = CType(oValue, LinkItem)
                    Cell.Value = LI.Title
                    Cell.Tag = LI.Link
                    nResult = oRow.Cells.Add(Cell)
                End If

                ' IMAGE
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(DataGridViewImageColumn)) Then
                If oValue.GetType.IsAssignableFrom(GetType(Bitmap)) Then
                    Dim Cell As New DataGridViewImageCell
                    Cell.Value = CType(oValue, Bitmap)
                    nResult = oRow.Cells.Add(Cell)
                End If

                ' TEXTBOX
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(DataGridViewTextBoxColumn)) Then
                If oValue.GetType.IsAssignableFrom(GetType(ReportList.TextItem)) Then
                    Dim Cell As New DataGridViewTextBoxCell
                    Dim Item As ReportList.TextItem = CType(oValue, ReportList.TextItem)
                    ' The cell holds text, so a TextItem not marked as a number, or one not
                    ' numeric, shows NaN's text.
                    Cell.Value = Item.Value.ToString
                    nResult = oRow.Cells.Add(Cell)
                End If

                ' CHECK BOX
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(DataGridViewCheckBoxColumn)) Then
                If oValue.GetType.IsAssignableFrom(GetType(Boolean)) Then
                    Dim Cell As New DataGridViewCheckBoxCell
                    Cell.Value = CBool(oValue)
                    nResult = oRow.Cells.Add(Cell)
                End If

                ' COMBO BOX
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(DataGridViewComboBoxColumn)) Then
                If oValue.GetType.IsAssignableFrom(GetType(ComboBoxItem)) Then
                    Dim Cell As New DataGridViewListComboBoxCell
                    Dim Item As ComboBoxItem = CType(oValue, ComboBoxItem)
                    ' A fresh table per cell means each row can offer its own list of choices.
                    Dim Table As New DataTable
                    Table.Columns.Add("Name", GetType(String))
                    ' The Value column takes the grid column's ValueType, Object by default, which
                    ' sets the type FindRow's Equals compares against.
                    Table.Columns.Add("Value", MyBase.Columns(nColumnIndex).ValueType)
                    For Each ItemData As ZalvaRo.Objects.ListItem In Item.List
                        Dim DataRow As DataRow = Table.NewRow
                        DataRow.Item("Name") = ItemData.Name
                        DataRow.Item("Value") = ItemData.Value
                        Table.Rows.Add(DataRow)
                    Next
                    Cell.DataSource = Table
                    Cell.DisplayMember = "Name"
                    Cell.ValueMember = "Value"

                    ' An empty or Nothing Value selects the first entry; with an empty list the
                    ' cell value is left unset.
                    If Not IsNothing(Item.Value) AndAlso Not String.IsNullOrEmpty(Item.Value.ToString) Then
                        Cell.Value = Item.Value
                    Else
                        If Table.Rows.Count > 0 Then
                            Cell.Value = Table.Rows(0).Item("Value")
                        End If
                    End If
                    nResult = oRow.Cells.Add(Cell)
                End If

                ' DATE PICKER
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(DataGridViewDateTimePickerColumn)) Then
                If oValue.GetType.IsAssignableFrom(GetType(DateTime)) Then
                    Dim Cell As New DataGridViewDateTimePickerCell
                    Cell.Value = CDate(oValue)
                    nResult = oRow.Cells.Add(Cell)
                End If

                ' COLOR PICKER
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(ReportList.DataGridViewColorPickerColumn)) Then
                If oValue.GetType.IsAssignableFrom(GetType(Color)) Then
                    Dim Cell As New ReportList.DataGridViewColorPickerCell
                    Cell.Value = CType(oValue, Color)
                    nResult = oRow.Cells.Add(Cell)
                End If

                ' BAR GRAPH
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(ReportList.DataGridViewBarGraphColumn)) Then
                ' Any value that IsNumeric accepts, including numeric text such as "42", is stored
                ' as a Decimal.
                If Not IsNothing(oValue) AndAlso IsNumeric(oValue) Then
                    Dim Cell As New ReportList.DataGridViewBarGraphCell
                    Cell.Value = CDec(oValue)
                    nResult = oRow.Cells.Add(Cell)
                End If

                ' BUTTON
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(DataGridViewButtonColumn)) Then
                If oValue.GetType.IsAssignableFrom(GetType(String)) Then
                    Dim Cell As New DataGridViewButtonCell
                    Cell.Value = CStr(oValue)
                    nResult = oRow.Cells.Add(Cell)
                End If

                ' PARAMETER
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(ReportList.DataGridViewParameterColumn)) Then
                If oValue.GetType.IsAssignableFrom(GetType(ZalvaRo.Objects.ParameterList)) Then
                    Dim Cell As New ReportList.DataGridViewParameterCell
                    ' The caption shown on every parameter button; the list itself is kept in the
                    ' cell's List.
                    Cell.Value = "Parameters"
                    Cell.List = CType(oValue, ZalvaRo.Objects.ParameterList)
                    nResult = oRow.Cells.Add(Cell)
                End If

                ' LABEL
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(ReportList.DataGridViewLabelColumn)) Then
                If Not IsNothing(oValue) Then
                    Dim Cell As New ReportList.DataGridViewLabelCell
                    Cell.Value = oValue
                    ' Copying the column's type lets numeric formats such as "n2" and the
                    ' CellFormatting rules apply to this cell.
                    Cell.ValueType = MyBase.Columns(nColumnIndex).ValueType
                    nResult = oRow.Cells.Add(Cell)
                End If

            End If

            ' Only the in-range path returns explicitly; a column index out of range falls through
            ' to the function's end.
            Return nResult
        End If

    End Function
    ''' <summary>
    ''' Like AddRowValues, but it updates cells that already exist, by position.
    ''' </summary>
    Private Sub SetRowValues(ByRef oRow As DataGridViewRow, ByVal ParamArray oValues() As Object)
        Dim nLength As Integer = oValues.Length
        If nLength > MyBase.Columns.Count Then
            nLength = MyBase.Columns.Count
        End If
        For i As Integer = 0 To nLength - 1
            Me.SetRowValue(oRow, i, oValues(i))
        Next
    End Sub
    ''' <summary>
    ''' Updates an existing cell by its column index. Type rules differ from AddRowValue: text box
    ''' and combo cells take any value, bar graph cells only Decimal, label cells only String, and a
    ''' value of the wrong type is silently ignored.
    ''' </summary>
    Private Sub SetRowValue(ByRef oRow As DataGridViewRow, ByVal nColumnIndex As Integer, ByVal oValue As Object)
        If Not IsNothing(oRow) AndAlso nColumnIndex >= 0 AndAlso nColumnIndex < MyBase.Columns.Count Then
            If MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(DataGridViewLinkColumn)) Then
                If oValue.GetType.IsAssignableFrom(GetType(ReportList.LinkItem)) Then
                    Dim Item As ReportList.LinkItem = CType(oValue, LinkItem)
                    CType(oRow.Cells(nColumnIndex), DataGridViewLinkCell).Value = Item.Title
                    CType(oRow.Cells(nColumnIndex), DataGridViewLinkCell).Tag = Item.Link
                End If
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(DataGridViewImageColumn)) Then
                If oValue.GetType.IsAssignableFrom(GetType(Bitmap)) Then
                    CType(oRow.Cells(nColumnIndex), DataGridViewImageCell).Value = CType(oValue, Bitmap)
                End If
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(DataGridViewTextBoxColumn)) Then
                ' Unlike when adding, any value is taken as text here; a TextItem would show its
                ' class name.
                CType(oRow.Cells(nColumnIndex), DataGridViewTextBoxCell).Value = CStr(oValue)
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(DataGridViewCheckBoxColumn)) Then
                If oValue.GetType.IsAssignableFrom(GetType(Boolean)) Then
                    CType(oRow.Cells(nColumnIndex), DataGridViewCheckBoxCell).Value = CBool(oValue)
                End If
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(DataGridViewComboBoxColumn)) Then
                ' The combo cell takes the value as is; its display text then comes from
                ' DataGridViewListComboBoxCell's lookup.
                CType(oRow.Cells(nColumnIndex), DataGridViewComboBoxCell).Value = oValue
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(DataGridViewDateTimePickerColumn)) Then
                If oValue.GetType.IsAssignableFrom(GetType(DateTime)) Then
                    CType(oRow.Cells(nColumnIndex), DataGridViewDateTimePickerCell).Value = CDate(oValue)
                End If
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(ReportList.DataGridViewColorPickerColumn)) Then
                If oValue.GetType.IsAssignableFrom(GetType(Color)) Then
                    CType(oRow.Cells(nColumnIndex), ReportList.DataGridViewColorPickerCell).Value = CType(oValue, Color)
                End If
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(ReportList.DataGridViewBarGraphColumn)) Then
                ' Only a Decimal is accepted; for example, EditCell with 5 leaves the bar
                ' unchanged, while 5D updates it.
                If oValue.GetType.IsAssignableFrom(GetType(Decimal)) Then
                    CType(oRow.Cells(nColumnIndex), ReportList.DataGridViewBarGraphCell).Value = CDec(oValue)
                End If
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(DataGridViewButtonColumn)) Then
                If oValue.GetType.IsAssignableFrom(GetType(String)) Then
                    CType(oRow.Cells(nColumnIndex), DataGridViewButtonCell).Value = CStr(oValue)
                End If
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(ReportList.DataGridViewParameterColumn)) Then
                If oValue.GetType.IsAssignableFrom(GetType(ZalvaRo.Objects.ParameterList)) Then
                    CType(oRow.Cells(nColumnIndex), ReportList.DataGridViewParameterCell).Value = "Parameters"
                    CType(oRow.Cells(nColumnIndex), ReportList.DataGridViewParameterCell).List = CType(oValue, ZalvaRo.Objects.ParameterList)
                End If
            ElseIf MyBase.Columns(nColumnIndex).GetType.IsAssignableFrom(GetType(ReportList.DataGridViewLabelColumn)) Then
                ' Numbers passed to a label column are ignored; they must be given as text.
                If oValue.GetType.IsAssignableFrom(GetType(String)) Then
                    CType(oRow.Cells(nColumnIndex), ReportList.DataGridViewLabelCell).Value = CStr(oValue)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Turns each column's Tag percentage into pixels of the usable width: the grid's width minus
    ''' 1, minus the row headers and the vertical scroll bar when each is visible. For example,
    ''' width 501, headers 41 and scroll bar 17 give 442, and a Tag of 25 gives floor(110.5) = 110.
    ''' </summary>
    Private Sub ResetColumnWidths()
        Dim nWidth As Integer = MyBase.Width - 1
        ' Relative percentages share only the cell area, so 100% in total fits without a
        ' horizontal scroll bar.
        If MyBase.RowHeadersVisible Then nWidth -= MyBase.RowHeadersWidth
        If MyBase.VerticalScrollBar.Visible Then nWidth = nWidth - MyBase.VerticalScrollBar.Width
        For Each clm As DataGridViewColumn In MyBase.Columns
            If Not IsNothing(clm.Tag) AndAlso IsNumeric(clm.Tag) Then
                Dim nTag As Double = CType(clm.Tag, Double)
                ' Math.Floor means the rounding always goes down, so the total can fall a few
                ' pixels short of the area.
                nTag = nTag / 100 * nWidth
                clm.Width = CInt(Math.Floor(nTag))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Makes a combo editing control's background white on drop-down and on entry. Any exception is
    ''' swallowed, since it is only cosmetic.
    ''' </summary>
    Private Sub ComboboxBGColorFix(ByVal sender As Object, ByVal e As EventArgs)
        Dim oCombo As DataGridViewComboBoxEditingControl = Nothing
        Try
            oCombo = TryCast(sender, DataGridViewComboBoxEditingControl)
            If oCombo IsNot Nothing Then
                oCombo.BackColor = Drawing.Color.White
            End If
        Catch ex As Exception
            ' DO NOTHING
        Finally
            oCombo = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Paints every cell of an odd-indexed row, the second, fourth and so on, in the alternate
    ''' colour. The colour is stored in the cells' own styles, so it moves with the row when sorting
    ''' or dragging reorders rows.
    ''' </summary>
    Private Sub SetAlternate(ByRef oRow As DataGridViewRow)
        ' The row must already be in the grid for its Index to be meaningful.
        If Me.m_clrAlternate <> Color.Transparent AndAlso Not IsNothing(oRow) AndAlso (oRow.Index Mod 2) <> 0 Then
            For Each clm As DataGridViewColumn In MyBase.Columns
                oRow.Cells(clm.Index).Style.BackColor = Me.m_clrAlternate
            Next
        End If
    End Sub
    ''' <summary>
    ''' Infers a column type from one sample value, matching its exact runtime type: Date, Integer,
    ''' Long, Double or Boolean, and String for anything else or Nothing. For example, 3L gives Long
    ''' and 2.5D gives String.
    ''' </summary>
    Private Function GetDataType(ByVal oValue As Object) As Type
        Dim oResult As Type = GetType(String)
        If Not IsNothing(oValue) Then
            If oValue.GetType.IsAssignableFrom(GetType(Date)) AndAlso IsDate(oValue) Then
                oResult = GetType(Date)
            ElseIf oValue.GetType.IsAssignableFrom(GetType(Integer)) AndAlso IsNumeric(oValue) Then
                oResult = GetType(Integer)
            ElseIf oValue.GetType.IsAssignableFrom(GetType(Long)) AndAlso IsNumeric(oValue) Then
                oResult = GetType(Long)
            ElseIf oValue.GetType.IsAssignableFrom(GetType(Double)) AndAlso IsNumeric(oValue) Then
                oResult = GetType(Double)
            ElseIf oValue.GetType.IsAssignableFrom(GetType(Boolean)) Then
                oResult = GetType(Boolean)
            End If
        End If
        Return oResult
    End Function
    Private Function IsTypeNumeric(ByVal oType As Type) As Boolean
        If oType Is GetType(Double) OrElse oType Is GetType(Single) OrElse oType Is GetType(Decimal) OrElse oType Is GetType(Long) OrElse oType Is GetType(Integer) Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Tab, Insert and Delete are consumed without action, so Tab does not move between cells. The
    ''' test compares the whole keyData, so Shift+Tab or Ctrl+Delete still reach the grid.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Or evaluates all three comparisons.
        If keyData = Keys.Tab Or keyData = Keys.Insert Or keyData = Keys.Delete Then
            Return True
        Else
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If
    End Function
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(e)
    End Sub
    ''' <summary>
    ''' Returning False hides the focus rectangle on the current cell.
    ''' </summary>
    Protected Overrides ReadOnly Property ShowFocusCues() As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' A single click opens editing: a combo cell drops its list at once, and a colour cell enters
    ''' edit mode with its picker. Header clicks are ignored through the index checks.
    ''' </summary>
    Private Sub ReportList_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles Me.CellMouseClick
        If e.ColumnIndex >= 0 And e.RowIndex >= 0 Then

            Dim clm As DataGridViewColumn = MyBase.Columns(e.ColumnIndex)

            ' combo box
            If clm.GetType.IsAssignableFrom(GetType(DataGridViewComboBoxColumn)) Then
                ' Item takes the column index first, then the row.
                Dim cbx As DataGridViewComboBoxCell = CType(MyBase.Item(e.ColumnIndex, e.RowIndex), DataGridViewComboBoxCell)
                MyBase.CurrentCell = cbx
                MyBase.BeginEdit(True)
                Dim ctl As DataGridViewComboBoxEditingControl = CType(MyBase.EditingControl, DataGridViewComboBoxEditingControl)
                ' BeginEdit has just created the editing control, so EditingControl is the combo
                ' for this cell.
                ctl.DroppedDown = True

            ElseIf clm.GetType.IsAssignableFrom(GetType(ReportList.DataGridViewColorPickerColumn)) Then
                Dim control As ReportList.DataGridViewColorPickerCell = CType(MyBase.Item(e.ColumnIndex, e.RowIndex), ReportList.DataGridViewColorPickerCell)
                MyBase.CurrentCell = control
                MyBase.BeginEdit(True)
            End If

        End If
    End Sub
    ''' <summary>
    ''' Content clicks open a link's target, report button clicks, or open the parameter dialog,
    ''' depending on the column class.
    ''' </summary>
    Private Sub ReportList_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Me.CellContentClick
        If e.ColumnIndex >= 0 And e.RowIndex >= 0 Then
            Dim clm As DataGridViewColumn = MyBase.Columns(e.ColumnIndex)

            ' The link in Tag, set from LinkItem.Link, is passed to
            ' ZalvaRo.System32.FileLinker.Load only when it is not empty.
            If clm.GetType.IsAssignableFrom(GetType(DataGridViewLinkColumn)) Then
                If Not String.IsNullOrEmpty(CStr(MyBase.Item(e.ColumnIndex, e.RowIndex).Tag)) Then
                    ZalvaRo.System32.FileLinker.Load(CStr(MyBase.Item(e.ColumnIndex, e.RowIndex).Tag), "", ProcessWindowStyle.Normal)
                End If
                ' Raised after the link is handed off, and also when the link is empty.
                RaiseEvent OnLinkClicked(e.ColumnIndex, e.RowIndex)

            ElseIf clm.GetType.IsAssignableFrom(GetType(DataGridViewButtonColumn)) Then
                RaiseEvent OnButtonClicked(e.ColumnIndex, e.RowIndex)

            ElseIf clm.GetType.IsAssignableFrom(GetType(ReportList.DataGridViewParameterColumn)) Then
                ' A disabled cell, whose list is Nothing or empty, ignores the click.
                Dim ctl As ReportList.DataGridViewParameterCell = CType(MyBase.Item(e.ColumnIndex, e.RowIndex), ReportList.DataGridViewParameterCell)
                If ctl.Enabled Then
                    Using ctlParameters As New ParameterDialog
                        ctlParameters.List = ctl.List
                        If ctlParameters.ShowDialog() = DialogResult.OK Then
                            ' Only OK writes the list back, and the List setter then recomputes
                            ' Enabled; Using disposes the dialog either way.
                            ctl.List = ctlParameters.List
                        End If
                    End Using
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Having a handler stops the grid's default data error dialog, so conversion failures during
    ''' formatting or parsing pass silently.
    ''' </summary>
    Private Sub ReportList_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles Me.DataError
    End Sub
    Private Sub ReportList_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles Me.RowsAdded
    End Sub
    Private Sub ReportList_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles Me.RowsRemoved
    End Sub
    ''' <summary>
    ''' A left press on a row header selects the row and starts a copy drag carrying the
    ''' DataGridViewRow; DragDrop uses it to move the row.
    ''' </summary>
    Private Sub ReportList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim oInfo As DataGridView.HitTestInfo = Me.HitTest(e.X, e.Y)
            If oInfo.RowIndex >= 0 AndAlso oInfo.ColumnIndex = -1 Then
                ' In row header select mode the grid selects the row itself, so only the current
                ' cell handling is skipped there.
                If Me.SelectionMode <> DataGridViewSelectionMode.RowHeaderSelect Then
                    Rows(oInfo.RowIndex).Selected = True
                    CurrentCell = Me(0, oInfo.RowIndex)
                End If
                Dim oRow As DataGridViewRow = Rows(oInfo.RowIndex)
                If Not oRow Is Nothing Then
                    ' DoDragDrop blocks until the drop or cancel completes.
                    Me.DoDragDrop(oRow, DragDropEffects.Copy)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Any drag over the grid is offered Copy; DragDrop then accepts only rows that came from this
    ''' grid.
    ''' </summary>
    Private Sub ReportList_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        e.Effect = DragDropEffects.Copy
    End Sub
    ''' <summary>
    ''' Moves the dragged row to the drop target's index. Dragging down places it after the target:
    ''' moving row 1 onto row 4 removes it, the target shifts to 3, and the row is inserted at 4.
    ''' Dragging up places it before the target.
    ''' </summary>
    Private Sub ReportList_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        ' DragEventArgs carries screen coordinates, but HitTest needs client coordinates.
        Dim clientPoint As Point = Me.PointToClient(New Point(e.X, e.Y))
        Dim nTargetIndex As Integer = Me.HitTest(clientPoint.X, clientPoint.Y).RowIndex
        If nTargetIndex >= 0 AndAlso nTargetIndex < Rows.Count Then
            Dim dgrTarget As DataGridViewRow = Rows(Me.HitTest(clientPoint.X, clientPoint.Y).RowIndex)
            If Not IsNothing(dgrTarget) Then
                Dim nIndex As Integer = dgrTarget.Index
                If nIndex >= 0 And nIndex < Rows.Count Then
                    Dim dgrSource As DataGridViewRow = CType(e.Data.GetData(GetType(DataGridViewRow)), DataGridViewRow)
                    ' Rows from another grid, and drops onto the dragged row itself, are ignored.
                    If Not IsNothing(dgrSource) AndAlso dgrSource.DataGridView Is Me AndAlso dgrTarget.Index <> dgrSource.Index Then
                        ' A row must be removed before it can be inserted again at its new index.
                        Rows.RemoveAt(dgrSource.Index)
                        Rows.Insert(nIndex, dgrSource)
                        If nIndex < Rows.Count And nIndex >= 0 Then
                            ' Selection runs after the drag finishes, so the drag's own mouse
                            ' handling does not override it.
                            BeginInvoke(New _SetSelection(AddressOf SetSelection), nIndex)
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The grid reuses one combo editing control across cells, so handlers are detached before
    ''' being attached again to keep each from running twice.
    ''' </summary>
    Private Sub ReportList_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles Me.EditingControlShowing
        If e.Control.GetType.IsAssignableFrom(GetType(DataGridViewComboBoxEditingControl)) Then
            Dim ctlCombo As DataGridViewComboBoxEditingControl = CType(e.Control, DataGridViewComboBoxEditingControl)
            If Not IsNothing(ctlCombo) Then
                ' Remove then Add keeps exactly one subscription per event, however often the
                ' control is shown.
                RemoveHandler ctlCombo.DropDown, AddressOf Me.ComboboxBGColorFix
                AddHandler ctlCombo.DropDown, AddressOf Me.ComboboxBGColorFix
                RemoveHandler ctlCombo.Enter, AddressOf Me.ComboboxBGColorFix
                AddHandler ctlCombo.Enter, AddressOf Me.ComboboxBGColorFix
                RemoveHandler ctlCombo.SelectedIndexChanged, AddressOf Me.ComboBox_SelectedIndexChanged
                ' Mono's editor opens on its first entry: the cell's own is selected before a pick
                ' is reported.
                ctlCombo.SelectedValue = MyBase.CurrentCell.Value
                AddHandler ctlCombo.SelectedIndexChanged, AddressOf Me.ComboBox_SelectedIndexChanged
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reports a real pick as OnDropDownSelectedIndexChanged, with the current cell's position and
    ''' the combo.
    ''' </summary>
    Private Sub ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim cbx As ComboBox = CType(sender, ComboBox)
        ' A DataRowView SelectedValue means the list is giving whole rows instead of the Value
        ' column, and such changes are not reported.
        If Not IsNothing(cbx) AndAlso Not IsNothing(cbx.SelectedValue) AndAlso Not cbx.SelectedValue.GetType.IsAssignableFrom(GetType(DataRowView)) Then
            RaiseEvent OnDropDownSelectedIndexChanged(MyBase.CurrentCell.ColumnIndex, MyBase.CurrentCell.RowIndex, cbx)
        End If
    End Sub
    ''' <summary>
    ''' Both SizeChanged and Resize recompute relative widths, so columns follow the grid's size.
    ''' </summary>
    Private Sub ReportList_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        Me.Redraw()
    End Sub
    Private Sub ReportList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Redraw()
    End Sub
    ''' <summary>
    ''' Header clicks sort only when Sortable; the wait cursor shows during the sort.
    ''' </summary>
    Private Sub ReportList_ColumnHeaderMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles Me.ColumnHeaderMouseClick
        If Me.m_bSortable Then
            Me.Cursor = Cursors.WaitCursor
            Me.SortColumn(e.ColumnIndex, ListSortDirection.Ascending)
            Me.Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Orders cells by the column's ValueType: dates by date, numbers by value, everything else as
    ''' culture text. An Object column tries each in turn, because Object is assignable from every
    ''' type.
    ''' </summary>
    Private Sub ReportList_SortCompare(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs) Handles Me.SortCompare
        Dim nResult As Integer = 0
        ' Both cells must pass IsDate; otherwise a DateTime column drops to the numeric test,
        ' which it fails, and then to text comparison.
        If e.Column.ValueType.IsAssignableFrom(GetType(DateTime)) AndAlso IsDate(e.CellValue1) AndAlso IsDate(e.CellValue2) Then
            nResult = DateTime.Compare(CDate(e.CellValue1), CDate(e.CellValue2))
        ElseIf e.Column.ValueType.IsAssignableFrom(GetType(Double)) OrElse e.Column.ValueType.IsAssignableFrom(GetType(Single)) OrElse e.Column.ValueType.IsAssignableFrom(GetType(Decimal)) OrElse e.Column.ValueType.IsAssignableFrom(GetType(Long)) OrElse e.Column.ValueType.IsAssignableFrom(GetType(Integer)) Then
            If IsNumeric(e.CellValue1) AndAlso IsNumeric(e.CellValue2) Then
                nResult = CDbl(e.CellValue1).CompareTo(CDbl(e.CellValue2))
            Else
                ' Falls back to culture text order when either cell is not numeric. A cell
                ' holding Nothing compares as empty text.
                nResult = String.Compare(Convert.ToString(e.CellValue1), Convert.ToString(e.CellValue2))
            End If
        Else
            nResult = String.Compare(Convert.ToString(e.CellValue1), Convert.ToString(e.CellValue2))
        End If
        ' SortResult gives the order for this pair only; SortColumn sets the direction.
        e.SortResult = nResult
        ' Handled tells the grid to use SortResult instead of its own comparison.
        e.Handled = True
    End Sub
    ''' <summary>
    ''' Runs each time a label cell is displayed. Numeric columns with a style get sign colours and,
    ''' for Percent, a value 100 times larger; Boolean columns show Yes or No in their positive or
    ''' negative colour.
    ''' </summary>
    Private Sub ReportList_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles Me.CellFormatting
        If MyBase.Columns(e.ColumnIndex).GetType.IsAssignableFrom(GetType(ReportList.DataGridViewLabelColumn)) Then
            Dim Column As ReportList.DataGridViewLabelColumn = CType(MyBase.Columns(e.ColumnIndex), ReportList.DataGridViewLabelColumn)
            If Column.IsNumeric AndAlso Not IsDBNull(e.Value) Then
                ' A DBNull cell is left as is; every other cell in a numeric label column must
                ' hold a value CDbl accepts. Zero gets neither colour.
                Dim nValue As Double = CDbl(e.Value)
                If Not IsNothing(Column.Style) Then
                    ' COLORS
                    If nValue > 0 Then
                        If Column.Style.PositiveColor <> Color.Transparent Then
                            e.CellStyle.ForeColor = Column.Style.PositiveColor
                        End If
                    ElseIf nValue < 0 Then
                        If Column.Style.NegativeColor <> Color.Transparent Then
                            e.CellStyle.ForeColor = Column.Style.NegativeColor
                        End If
                    End If
                    ' Only the displayed value is scaled; the cell keeps 0.256 while showing
                    ' 25.60% through the "#,0.00\%" format.
                    If Column.Style.Format = ReportList.CellStyle.CellStyleFormat.Percent Then
                        e.Value = nValue * 100
                    End If
                End If
            ElseIf Column.ValueType Is GetType(Boolean) Then
                ' Nothing converts to False and shows "No".
                Dim bValue As Boolean = Convert.ToBoolean(e.Value)
                If bValue Then
                    If Not IsNothing(Column.Style) AndAlso Column.Style.PositiveColor <> Color.Transparent Then
                        e.CellStyle.ForeColor = Column.Style.PositiveColor
                    End If
                    e.Value = "Yes"
                Else
                    If Not IsNothing(Column.Style) AndAlso Column.Style.NegativeColor <> Color.Transparent Then
                        e.CellStyle.ForeColor = Column.Style.NegativeColor
                    End If
                    e.Value = "No"
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Entering a scroll bar gives the grid focus, which IsFocused and IsVerticalScrollBarActive
    ''' then report.
    ''' </summary>
    Private Sub VScrollBar_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        Me.m_bIsVerticalScrollBarActive = True
        Me.Focus()
    End Sub
    Private Sub VScrollBar_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        Me.m_bIsVerticalScrollBarActive = False
    End Sub
    Private Sub HScrollBar_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        Me.m_bIsHorizontalScrollBarActive = True
        Me.Focus()
    End Sub
    Private Sub HScrollBar_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        Me.m_bIsHorizontalScrollBarActive = False
    End Sub
    ''' <summary>
    ''' The scroll bar's width is removed from, or returned to, the area that relative columns
    ''' share.
    ''' </summary>
    Private Sub VScrollBar_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs)
        Me.ResetColumnWidths()
    End Sub
    ''' <summary>
    ''' Clears any selection the grid makes while display is off, such as one made by a click after
    ''' the mouse has left a cell.
    ''' </summary>
    Private Sub ReportList_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SelectionChanged
        If Not Me.m_bShowSelection Then
            MyBase.ClearSelection()
        End If
    End Sub
    ''' <summary>
    ''' Entering a cell allows the selection to show. With hover selection on, the row under the
    ''' mouse is selected.
    ''' </summary>
    Private Sub ReportList_CellMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Me.CellMouseEnter
        Me.m_bShowSelection = True
        If Me.m_bHoverSelection Then
            ' A header row has index -1, so hovering over headers clears the selection.
            Me.SetSelection(e.RowIndex)
        ElseIf Not Me.m_bSelectable Then
            ' When not selectable, display is turned off again, so clicks inside cells leave no
            ' visible selection.
            Me.m_bShowSelection = False
        End If
    End Sub
    ''' <summary>
    ''' Leaving a cell turns display off, and with hover selection on it also clears the selection
    ''' and the current cell.
    ''' </summary>
    Private Sub ReportList_CellMouseLeave(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles Me.CellMouseLeave
        If Me.m_bHoverSelection Then
            MyBase.ClearSelection()
            MyBase.CurrentCell = Nothing
        End If
        ' Selections already made stay; only new selection changes are cleared until display is
        ' turned on again.
        Me.m_bShowSelection = False
    End Sub

End Class

#End Region
