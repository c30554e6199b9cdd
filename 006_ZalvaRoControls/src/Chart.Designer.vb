<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Chart
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Chart))
        Me.ToolBar = New System.Windows.Forms.ToolStrip()
        Me.lblPeriod = New System.Windows.Forms.ToolStripLabel()
        Me.cbbPeriod = New System.Windows.Forms.ToolStripComboBox()
        Me.lblSpan = New System.Windows.Forms.ToolStripLabel()
        Me.cbbSpan = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSettings = New System.Windows.Forms.ToolStripButton()
        Me.btnIndicators = New System.Windows.Forms.ToolStripButton()
        Me.ChartArea = New System.Windows.Forms.PictureBox()
        Me.ctmPopup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mIndicators = New System.Windows.Forms.ToolStripMenuItem()
        Me.mSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolBar.SuspendLayout()
        CType(Me.ChartArea, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ctmPopup.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolBar
        '
        Me.ToolBar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblPeriod, Me.cbbPeriod, Me.lblSpan, Me.cbbSpan, Me.ToolStripSeparator1, Me.btnSettings, Me.btnIndicators})
        Me.ToolBar.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar.Name = "ToolBar"
        Me.ToolBar.Size = New System.Drawing.Size(600, 25)
        Me.ToolBar.TabIndex = 0
        Me.ToolBar.TabStop = True
        Me.ToolBar.Text = "ToolStrip1"
        '
        'lblPeriod
        '
        Me.lblPeriod.Image = CType(resources.GetObject("lblPeriod.Image"), System.Drawing.Image)
        Me.lblPeriod.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(57, 22)
        Me.lblPeriod.Text = "Period"
        '
        'cbbPeriod
        '
        Me.cbbPeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbPeriod.Name = "cbbPeriod"
        Me.cbbPeriod.Size = New System.Drawing.Size(121, 25)
        '
        'lblSpan
        '
        Me.lblSpan.Image = CType(resources.GetObject("lblSpan.Image"), System.Drawing.Image)
        Me.lblSpan.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.lblSpan.Name = "lblSpan"
        Me.lblSpan.Size = New System.Drawing.Size(49, 22)
        Me.lblSpan.Text = "Span"
        '
        'cbbSpan
        '
        Me.cbbSpan.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbSpan.Name = "cbbSpan"
        Me.cbbSpan.Size = New System.Drawing.Size(121, 25)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnSettings
        '
        Me.btnSettings.Image = CType(resources.GetObject("btnSettings.Image"), System.Drawing.Image)
        Me.btnSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSettings.Name = "btnSettings"
        Me.btnSettings.Size = New System.Drawing.Size(69, 22)
        Me.btnSettings.Text = "Settings"
        '
        'btnIndicators
        '
        Me.btnIndicators.Image = CType(resources.GetObject("btnIndicators.Image"), System.Drawing.Image)
        Me.btnIndicators.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnIndicators.Name = "btnIndicators"
        Me.btnIndicators.Size = New System.Drawing.Size(79, 22)
        Me.btnIndicators.Text = "Indicators"
        '
        'ChartArea
        '
        Me.ChartArea.ContextMenuStrip = Me.ctmPopup
        Me.ChartArea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChartArea.Location = New System.Drawing.Point(0, 25)
        Me.ChartArea.Name = "ChartArea"
        Me.ChartArea.Size = New System.Drawing.Size(600, 375)
        Me.ChartArea.TabIndex = 1
        Me.ChartArea.TabStop = False
        '
        'ctmPopup
        '
        Me.ctmPopup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mIndicators, Me.mSettings})
        Me.ctmPopup.Name = "ctmPopup"
        Me.ctmPopup.Size = New System.Drawing.Size(127, 48)
        '
        'mIndicators
        '
        Me.mIndicators.Image = CType(resources.GetObject("mIndicators.Image"), System.Drawing.Image)
        Me.mIndicators.Name = "mIndicators"
        Me.mIndicators.Size = New System.Drawing.Size(126, 22)
        Me.mIndicators.Text = "Indicators"
        '
        'mSettings
        '
        Me.mSettings.Image = CType(resources.GetObject("mSettings.Image"), System.Drawing.Image)
        Me.mSettings.Name = "mSettings"
        Me.mSettings.Size = New System.Drawing.Size(126, 22)
        Me.mSettings.Text = "Settings"
        '
        'Chart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ChartArea)
        Me.Controls.Add(Me.ToolBar)
        Me.Name = "Chart"
        Me.Size = New System.Drawing.Size(600, 400)
        Me.ToolBar.ResumeLayout(False)
        Me.ToolBar.PerformLayout()
        CType(Me.ChartArea, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ctmPopup.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolBar As System.Windows.Forms.ToolStrip
    Friend WithEvents ChartArea As System.Windows.Forms.PictureBox
    Friend WithEvents lblPeriod As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cbbPeriod As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents lblSpan As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cbbSpan As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnSettings As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnIndicators As System.Windows.Forms.ToolStripButton
    Friend WithEvents ctmPopup As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mIndicators As System.Windows.Forms.ToolStripMenuItem
End Class
