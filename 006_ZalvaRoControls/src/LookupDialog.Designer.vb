<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LookupDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LookupDialog))
        Me.ToolBar = New System.Windows.Forms.ToolStrip
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.txtSearch = New System.Windows.Forms.ToolStripTextBox
        Me.btnSearch = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel
        Me.cbbType = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel
        Me.cbbCategory = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel
        Me.cbbMarket = New System.Windows.Forms.ToolStripComboBox
        Me.CommandBar = New System.Windows.Forms.ToolStrip
        Me.btnCancel = New System.Windows.Forms.ToolStripButton
        Me.btnOK = New System.Windows.Forms.ToolStripButton
        Me.List = New ZalvaRo.Controls.ReportList
        Me.ToolBar.SuspendLayout()
        Me.CommandBar.SuspendLayout()
        CType(Me.List, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolBar
        '
        Me.ToolBar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.txtSearch, Me.btnSearch, Me.ToolStripSeparator1, Me.ToolStripLabel4, Me.cbbType, Me.ToolStripSeparator3, Me.ToolStripLabel2, Me.cbbCategory, Me.ToolStripSeparator2, Me.ToolStripLabel3, Me.cbbMarket})
        Me.ToolBar.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar.Name = "ToolBar"
        Me.ToolBar.Size = New System.Drawing.Size(984, 25)
        Me.ToolBar.TabIndex = 1
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(53, 22)
        Me.ToolStripLabel1.Text = "Keyword"
        '
        'txtSearch
        '
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(100, 25)
        ' Mono sizes a tool strip text box by its text (0 wide while empty): the hosted box keeps this width.
        Me.txtSearch.TextBox.MinimumSize = New System.Drawing.Size(Me.txtSearch.Width, 0)
        '
        'btnSearch
        '
        Me.btnSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSearch.Image = CType(resources.GetObject("btnSearch.Image"), System.Drawing.Image)
        Me.btnSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(23, 22)
        Me.btnSearch.Text = "Search"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Size = New System.Drawing.Size(33, 22)
        Me.ToolStripLabel4.Text = "Type"
        '
        'cbbType
        '
        Me.cbbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbType.DropDownWidth = 150
        Me.cbbType.Name = "cbbType"
        Me.cbbType.Size = New System.Drawing.Size(150, 25)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(55, 22)
        Me.ToolStripLabel2.Text = "Category"
        '
        'cbbCategory
        '
        Me.cbbCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbCategory.DropDownWidth = 250
        Me.cbbCategory.Name = "cbbCategory"
        Me.cbbCategory.Size = New System.Drawing.Size(300, 25)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(44, 22)
        Me.ToolStripLabel3.Text = "Market"
        '
        'cbbMarket
        '
        Me.cbbMarket.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbMarket.DropDownWidth = 150
        Me.cbbMarket.Name = "cbbMarket"
        Me.cbbMarket.Size = New System.Drawing.Size(150, 25)
        '
        'CommandBar
        '
        Me.CommandBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CommandBar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.CommandBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnCancel, Me.btnOK})
        Me.CommandBar.Location = New System.Drawing.Point(0, 537)
        Me.CommandBar.Name = "CommandBar"
        Me.CommandBar.Size = New System.Drawing.Size(984, 25)
        Me.CommandBar.TabIndex = 3
        '
        'btnCancel
        '
        Me.btnCancel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(63, 22)
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(43, 22)
        Me.btnOK.Text = "OK"
        '
        'List
        '
        Me.List.AllowDrop = True
        Me.List.AllowUserToAddRows = False
        Me.List.AllowUserToDeleteRows = False
        Me.List.AllowUserToResizeColumns = False
        Me.List.AllowUserToResizeRows = False
        Me.List.AutoCursorMode = ZalvaRo.Controls.ReportList.AutoCursor.None
        Me.List.AutoSelectionMode = ZalvaRo.Controls.ReportList.AutoSelection.None
        Me.List.BackgroundColor = System.Drawing.Color.White
        Me.List.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.List.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.List.Dock = System.Windows.Forms.DockStyle.Fill
        Me.List.GridColor = System.Drawing.Color.Gainsboro
        Me.List.HoverSelection = False
        Me.List.IsReadOnly = False
        Me.List.LinkColor = System.Drawing.Color.Blue
        Me.List.Location = New System.Drawing.Point(0, 25)
        Me.List.MultiSelect = False
        Me.List.Name = "List"
        Me.List.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.List.Selectable = True
        Me.List.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.List.Size = New System.Drawing.Size(984, 512)
        Me.List.Sortable = True
        Me.List.TabIndex = 2
        '
        'LookupDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 562)
        Me.Controls.Add(Me.List)
        Me.Controls.Add(Me.CommandBar)
        Me.Controls.Add(Me.ToolBar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "LookupDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Investment Lookup"
        Me.ToolBar.ResumeLayout(False)
        Me.ToolBar.PerformLayout()
        Me.CommandBar.ResumeLayout(False)
        Me.CommandBar.PerformLayout()
        CType(Me.List, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolBar As System.Windows.Forms.ToolStrip
    Friend WithEvents CommandBar As System.Windows.Forms.ToolStrip
    Friend WithEvents btnCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnOK As System.Windows.Forms.ToolStripButton
    Friend WithEvents List As ZalvaRo.Controls.ReportList
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtSearch As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cbbCategory As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cbbMarket As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents btnSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel4 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cbbType As System.Windows.Forms.ToolStripComboBox
End Class
