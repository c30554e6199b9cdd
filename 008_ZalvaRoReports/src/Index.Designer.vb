<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Index
    Inherits System.Windows.Forms.UserControl

    'UserControl1 overrides dispose to clean up the component list.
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
      Me.ListCtrl = New ZalvaRo.Controls.ReportList()
      Me.Header = New ZalvaRo.Reports.Header()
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
      Me.ListCtrl.AlternateColor = System.Drawing.Color.Transparent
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
      Me.ListCtrl.Location = New System.Drawing.Point(0, 47)
      Me.ListCtrl.MultiSelect = False
      Me.ListCtrl.Name = "ListCtrl"
      Me.ListCtrl.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
      Me.ListCtrl.Selectable = True
      Me.ListCtrl.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
      Me.ListCtrl.Size = New System.Drawing.Size(300, 253)
      Me.ListCtrl.Sortable = True
      Me.ListCtrl.TabIndex = 2
      Me.ListCtrl.TabStop = False
      '
      'Header
      '
      Me.Header.BackColor = System.Drawing.Color.White
      Me.Header.Dock = System.Windows.Forms.DockStyle.Top
      Me.Header.Location = New System.Drawing.Point(0, 0)
      Me.Header.Name = "Header"
      Me.Header.Size = New System.Drawing.Size(300, 47)
      Me.Header.SubTitle = ""
      Me.Header.TabIndex = 3
      Me.Header.TabStop = False
      Me.Header.Title = ""
      '
      'Index
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.Controls.Add(Me.ListCtrl)
      Me.Controls.Add(Me.Header)
      Me.Name = "Index"
      Me.Size = New System.Drawing.Size(300, 300)
      CType(Me.ListCtrl, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.Header, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)

   End Sub
#Region " Windows Designer "
	Friend WithEvents ListCtrl As ZalvaRo.Controls.ReportList
	Friend WithEvents Header As ZalvaRo.Reports.Header

#End Region
End Class
