<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Profile
	Inherits System.Windows.Forms.UserControl

	'UserControl overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing Then
				If Not (components Is Nothing) Then
					components.Dispose()
				End If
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
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.ListCtrl = New ZalvaRo.Controls.ReportList
		Me.InfoCtrl = New ZalvaRo.Controls.RichLabelCtrl
		Me.Header = New ZalvaRo.Reports.Header
		CType(Me.ListCtrl, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Header, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'ListCtrl
		'
		Me.ListCtrl.AllowDrop = True
		Me.ListCtrl.AllowUserToAddRows = False
		Me.ListCtrl.AllowUserToDeleteRows = False
		Me.ListCtrl.AllowUserToResizeColumns = False
		Me.ListCtrl.AllowUserToResizeRows = False
		Me.ListCtrl.AutoCursorMode = ZalvaRo.Controls.ReportList.AutoCursor.None
		Me.ListCtrl.AutoSelectionMode = ZalvaRo.Controls.ReportList.AutoSelection.First
		Me.ListCtrl.BackgroundColor = System.Drawing.Color.White
		Me.ListCtrl.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.ListCtrl.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
		Me.ListCtrl.Dock = System.Windows.Forms.DockStyle.Fill
		Me.ListCtrl.GridColor = System.Drawing.Color.Gainsboro
		Me.ListCtrl.HoverSelection = False
		Me.ListCtrl.IsReadOnly = False
		Me.ListCtrl.LinkColor = System.Drawing.Color.Blue
		Me.ListCtrl.Location = New System.Drawing.Point(0, 197)
		Me.ListCtrl.MultiSelect = False
		Me.ListCtrl.Name = "ListCtrl"
		Me.ListCtrl.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
		Me.ListCtrl.Selectable = True
		Me.ListCtrl.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
		Me.ListCtrl.Size = New System.Drawing.Size(300, 103)
		Me.ListCtrl.Sortable = True
		Me.ListCtrl.TabIndex = 2
		Me.ListCtrl.TabStop = False
		'
		'InfoCtrl
		'
		Me.InfoCtrl.BackColor = System.Drawing.Color.White
		Me.InfoCtrl.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.InfoCtrl.CaretVisible = True
		Me.InfoCtrl.Disabled = False
		Me.InfoCtrl.Dock = System.Windows.Forms.DockStyle.Top
		Me.InfoCtrl.Location = New System.Drawing.Point(0, 47)
		Me.InfoCtrl.Name = "InfoCtrl"
		Me.InfoCtrl.ReadOnly = True
		Me.InfoCtrl.Size = New System.Drawing.Size(300, 150)
		Me.InfoCtrl.TabIndex = 3
		Me.InfoCtrl.TabStop = False
		Me.InfoCtrl.Text = ""
		'
		'Header
		'
		Me.Header.Title = ""
		Me.Header.Dock = System.Windows.Forms.DockStyle.Top
		Me.Header.Location = New System.Drawing.Point(0, 0)
		Me.Header.Name = "Header"
		Me.Header.Size = New System.Drawing.Size(300, 47)
		Me.Header.SubTitle = ""
		Me.Header.TabIndex = 4
		Me.Header.TabStop = False
		'
		'Profile
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.ListCtrl)
		Me.Controls.Add(Me.InfoCtrl)
		Me.Controls.Add(Me.Header)
		Me.Name = "Profile"
		Me.Size = New System.Drawing.Size(300, 300)
		CType(Me.ListCtrl, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Header, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

  Friend WithEvents ListCtrl As ZalvaRo.Controls.ReportList
  Friend WithEvents InfoCtrl As ZalvaRo.Controls.RichLabelCtrl
  Friend WithEvents Header As ZalvaRo.Reports.Header

End Class
