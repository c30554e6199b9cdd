<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportView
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportView))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.TabCtrl = New System.Windows.Forms.TabControl
        Me.tpQuote = New System.Windows.Forms.TabPage
        Me.Quote = New ZalvaRo.Reports.Quote
        Me.tpProfile = New System.Windows.Forms.TabPage
        Me.Profile = New ZalvaRo.Reports.Profile
        Me.tpStatistics = New System.Windows.Forms.TabPage
        Me.Statistics = New ZalvaRo.Reports.Statistics
        Me.tpFinancials = New System.Windows.Forms.TabPage
        Me.Financials = New ZalvaRo.Reports.Financials
        Me.tpEarnings = New System.Windows.Forms.TabPage
        Me.Earnings = New ZalvaRo.Reports.Earnings
        Me.tpIndustry = New System.Windows.Forms.TabPage
        Me.Industry = New ZalvaRo.Reports.Industry
        Me.tpProjection = New System.Windows.Forms.TabPage
        Me.Projection = New ZalvaRo.Reports.Projection
        Me.ilTabCtrl = New System.Windows.Forms.ImageList(Me.components)
        Me.DataGridViewLabelColumn9 = New ZalvaRo.Controls.ReportList.DataGridViewLabelColumn
        Me.DataGridViewLabelColumn10 = New ZalvaRo.Controls.ReportList.DataGridViewLabelColumn
        Me.TabCtrl.SuspendLayout()
        Me.tpQuote.SuspendLayout()
        Me.tpProfile.SuspendLayout()
        Me.tpStatistics.SuspendLayout()
        Me.tpFinancials.SuspendLayout()
        Me.tpEarnings.SuspendLayout()
        CType(Me.Earnings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpIndustry.SuspendLayout()
        CType(Me.Industry, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpProjection.SuspendLayout()
        CType(Me.Projection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabCtrl
        '
        Me.TabCtrl.Controls.Add(Me.tpQuote)
        Me.TabCtrl.Controls.Add(Me.tpProfile)
        Me.TabCtrl.Controls.Add(Me.tpStatistics)
        Me.TabCtrl.Controls.Add(Me.tpFinancials)
        Me.TabCtrl.Controls.Add(Me.tpEarnings)
        Me.TabCtrl.Controls.Add(Me.tpIndustry)
        Me.TabCtrl.Controls.Add(Me.tpProjection)
        Me.TabCtrl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabCtrl.HotTrack = True
        Me.TabCtrl.ImageList = Me.ilTabCtrl
        Me.TabCtrl.Location = New System.Drawing.Point(0, 0)
        Me.TabCtrl.Margin = New System.Windows.Forms.Padding(0)
        Me.TabCtrl.Name = "TabCtrl"
        Me.TabCtrl.SelectedIndex = 0
        Me.TabCtrl.Size = New System.Drawing.Size(600, 500)
        Me.TabCtrl.TabIndex = 0
        '
        'tpQuote
        '
        Me.tpQuote.Controls.Add(Me.Quote)
        Me.tpQuote.ImageIndex = 0
        Me.tpQuote.Location = New System.Drawing.Point(4, 23)
        Me.tpQuote.Name = "tpQuote"
        Me.tpQuote.Padding = New System.Windows.Forms.Padding(3)
        Me.tpQuote.Size = New System.Drawing.Size(592, 473)
        Me.tpQuote.TabIndex = 0
        Me.tpQuote.Text = "Quote"
        Me.tpQuote.UseVisualStyleBackColor = True
        '
        'Quote
        '
        Me.Quote.Company = ""
        Me.Quote.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Quote.Location = New System.Drawing.Point(3, 3)
        Me.Quote.Name = "Quote"
        Me.Quote.Padding = New System.Windows.Forms.Padding(7)
        Me.Quote.Size = New System.Drawing.Size(586, 467)
        Me.Quote.Symbol = ""
        Me.Quote.TabIndex = 0
        '
        'tpProfile
        '
        Me.tpProfile.Controls.Add(Me.Profile)
        Me.tpProfile.ImageIndex = 1
        Me.tpProfile.Location = New System.Drawing.Point(4, 23)
        Me.tpProfile.Name = "tpProfile"
        Me.tpProfile.Padding = New System.Windows.Forms.Padding(3)
        Me.tpProfile.Size = New System.Drawing.Size(592, 473)
        Me.tpProfile.TabIndex = 1
        Me.tpProfile.Text = "Profile"
        Me.tpProfile.UseVisualStyleBackColor = True
        '
        'Profile
        '
        Me.Profile.Company = ""
        Me.Profile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Profile.Info = ""
        Me.Profile.Location = New System.Drawing.Point(3, 3)
        Me.Profile.Name = "Profile"
        Me.Profile.Padding = New System.Windows.Forms.Padding(7)
        Me.Profile.Size = New System.Drawing.Size(586, 467)
        Me.Profile.Symbol = ""
        Me.Profile.TabIndex = 0
        '
        'tpStatistics
        '
        Me.tpStatistics.Controls.Add(Me.Statistics)
        Me.tpStatistics.ImageIndex = 2
        Me.tpStatistics.Location = New System.Drawing.Point(4, 23)
        Me.tpStatistics.Name = "tpStatistics"
        Me.tpStatistics.Size = New System.Drawing.Size(592, 473)
        Me.tpStatistics.TabIndex = 5
        Me.tpStatistics.Text = "Statistics"
        Me.tpStatistics.UseVisualStyleBackColor = True
        '
        'Statistics
        '
        Me.Statistics.Company = ""
        Me.Statistics.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Statistics.Location = New System.Drawing.Point(0, 0)
        Me.Statistics.Name = "Statistics"
        Me.Statistics.Padding = New System.Windows.Forms.Padding(10)
        Me.Statistics.Size = New System.Drawing.Size(592, 473)
        Me.Statistics.Symbol = ""
        Me.Statistics.TabIndex = 0
        '
        'tpFinancials
        '
        Me.tpFinancials.Controls.Add(Me.Financials)
        Me.tpFinancials.ImageIndex = 3
        Me.tpFinancials.Location = New System.Drawing.Point(4, 23)
        Me.tpFinancials.Name = "tpFinancials"
        Me.tpFinancials.Size = New System.Drawing.Size(592, 473)
        Me.tpFinancials.TabIndex = 2
        Me.tpFinancials.Text = "Financials"
        Me.tpFinancials.UseVisualStyleBackColor = True
        '
        'Financials
        '
        Me.Financials.Company = ""
        Me.Financials.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Financials.Location = New System.Drawing.Point(0, 0)
        Me.Financials.Name = "Financials"
        Me.Financials.Padding = New System.Windows.Forms.Padding(10)
        Me.Financials.Size = New System.Drawing.Size(592, 473)
        Me.Financials.Symbol = ""
        Me.Financials.TabIndex = 0
        '
        'tpEarnings
        '
        Me.tpEarnings.Controls.Add(Me.Earnings)
        Me.tpEarnings.ImageIndex = 4
        Me.tpEarnings.Location = New System.Drawing.Point(4, 23)
        Me.tpEarnings.Name = "tpEarnings"
        Me.tpEarnings.Size = New System.Drawing.Size(592, 473)
        Me.tpEarnings.TabIndex = 6
        Me.tpEarnings.Text = "Earnings"
        Me.tpEarnings.UseVisualStyleBackColor = True
        '
        'Earnings
        '
        Me.Earnings.Company = ""
        Me.Earnings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Earnings.EstimateNextQtr = System.Double.NaN
        Me.Earnings.EstimateNextYr = System.Double.NaN
        Me.Earnings.EstimateQtr = System.Double.NaN
        Me.Earnings.EstimateYr = System.Double.NaN
        Me.Earnings.IndustryEstimateNextQtr = System.Double.NaN
        Me.Earnings.IndustryEstimateNextYr = System.Double.NaN
        Me.Earnings.IndustryEstimateQtr = System.Double.NaN
        Me.Earnings.IndustryEstimateYr = System.Double.NaN
        Me.Earnings.Location = New System.Drawing.Point(0, 0)
        Me.Earnings.Name = "Earnings"
        Me.Earnings.Size = New System.Drawing.Size(592, 473)
        Me.Earnings.Symbol = ""
        Me.Earnings.TabIndex = 0
        Me.Earnings.TabStop = False
        '
        'tpIndustry
        '
        Me.tpIndustry.Controls.Add(Me.Industry)
        Me.tpIndustry.ImageIndex = 5
        Me.tpIndustry.Location = New System.Drawing.Point(4, 23)
        Me.tpIndustry.Name = "tpIndustry"
        Me.tpIndustry.Size = New System.Drawing.Size(592, 473)
        Me.tpIndustry.TabIndex = 3
        Me.tpIndustry.Text = "Industry"
        Me.tpIndustry.UseVisualStyleBackColor = True
        '
        'Industry
        '
        Me.Industry.Count = 0
        Me.Industry.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Industry.Growth1Mo = System.Double.NaN
        Me.Industry.Growth1Yr = System.Double.NaN
        Me.Industry.Industry = ""
        Me.Industry.Location = New System.Drawing.Point(0, 0)
        Me.Industry.Name = "Industry"
        Me.Industry.Rank = 0
        Me.Industry.Sector = ""
        Me.Industry.Size = New System.Drawing.Size(592, 473)
        Me.Industry.TabIndex = 0
        Me.Industry.TabStop = False
        '
        'tpProjection
        '
        Me.tpProjection.Controls.Add(Me.Projection)
        Me.tpProjection.ImageIndex = 6
        Me.tpProjection.Location = New System.Drawing.Point(4, 23)
        Me.tpProjection.Name = "tpProjection"
        Me.tpProjection.Size = New System.Drawing.Size(592, 473)
        Me.tpProjection.TabIndex = 4
        Me.tpProjection.Text = "Projection"
        Me.tpProjection.UseVisualStyleBackColor = True
        '
        'Projection
        '
        Me.Projection.Company = ""
        Me.Projection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Projection.Location = New System.Drawing.Point(0, 0)
        Me.Projection.Name = "Projection"
        Me.Projection.Price = System.Double.NaN
        Me.Projection.ProjGrowth1Mo = System.Double.NaN
        Me.Projection.ProjGrowth1Yr = System.Double.NaN
        Me.Projection.ProjPrice1Mo = System.Double.NaN
        Me.Projection.ProjPrice1Yr = System.Double.NaN
        Me.Projection.Size = New System.Drawing.Size(592, 473)
        Me.Projection.Symbol = ""
        Me.Projection.TabIndex = 0
        Me.Projection.TabStop = False
        '
        'ilTabCtrl
        '
        Me.ilTabCtrl.ImageStream = CType(resources.GetObject("ilTabCtrl.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilTabCtrl.TransparentColor = System.Drawing.Color.Transparent
        Me.ilTabCtrl.Images.SetKeyName(0, "clock.png")
        Me.ilTabCtrl.Images.SetKeyName(1, "page_white_text.png")
        Me.ilTabCtrl.Images.SetKeyName(2, "calculator.png")
        Me.ilTabCtrl.Images.SetKeyName(3, "money_dollar.png")
        Me.ilTabCtrl.Images.SetKeyName(4, "coins.png")
        Me.ilTabCtrl.Images.SetKeyName(5, "chart_pie.png")
        Me.ilTabCtrl.Images.SetKeyName(6, "target.png")
        '
        'DataGridViewLabelColumn9
        '
        Me.DataGridViewLabelColumn9.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewLabelColumn9.DefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridViewLabelColumn9.HeaderText = "Name"
        Me.DataGridViewLabelColumn9.Name = "DataGridViewLabelColumn9"
        Me.DataGridViewLabelColumn9.ReadOnly = True
        Me.DataGridViewLabelColumn9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.DataGridViewLabelColumn9.Width = 242
        '
        'DataGridViewLabelColumn10
        '
        Me.DataGridViewLabelColumn10.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewLabelColumn10.HeaderText = "Value"
        Me.DataGridViewLabelColumn10.Name = "DataGridViewLabelColumn10"
        Me.DataGridViewLabelColumn10.ReadOnly = True
        Me.DataGridViewLabelColumn10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.DataGridViewLabelColumn10.Width = 242
        '
        'ReportView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabCtrl)
        Me.Name = "ReportView"
        Me.Size = New System.Drawing.Size(600, 500)
        Me.TabCtrl.ResumeLayout(False)
        Me.tpQuote.ResumeLayout(False)
        Me.tpProfile.ResumeLayout(False)
        Me.tpStatistics.ResumeLayout(False)
        Me.tpFinancials.ResumeLayout(False)
        Me.tpEarnings.ResumeLayout(False)
        CType(Me.Earnings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpIndustry.ResumeLayout(False)
        CType(Me.Industry, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpProjection.ResumeLayout(False)
        CType(Me.Projection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabCtrl As System.Windows.Forms.TabControl
    Friend WithEvents tpQuote As System.Windows.Forms.TabPage
    Friend WithEvents tpProfile As System.Windows.Forms.TabPage
    Friend WithEvents ilTabCtrl As System.Windows.Forms.ImageList
    Friend WithEvents tpFinancials As System.Windows.Forms.TabPage
    Friend WithEvents tpIndustry As System.Windows.Forms.TabPage
    Friend WithEvents tpProjection As System.Windows.Forms.TabPage
    Friend DataGridViewLabelColumn1 As ZalvaRo.Controls.ReportList.DataGridViewLabelColumn
    Friend DataGridViewLabelColumn2 As ZalvaRo.Controls.ReportList.DataGridViewLabelColumn
    Friend DataGridViewLabelColumn3 As ZalvaRo.Controls.ReportList.DataGridViewLabelColumn
    Friend DataGridViewLabelColumn4 As ZalvaRo.Controls.ReportList.DataGridViewLabelColumn
    Friend DataGridViewLabelColumn5 As ZalvaRo.Controls.ReportList.DataGridViewLabelColumn
    Friend DataGridViewLabelColumn6 As ZalvaRo.Controls.ReportList.DataGridViewLabelColumn
    Friend WithEvents Industry As ZalvaRo.Reports.Industry
    Friend WithEvents Projection As ZalvaRo.Reports.Projection
    Friend DataGridViewLabelColumn7 As ZalvaRo.Controls.ReportList.DataGridViewLabelColumn
    Friend DataGridViewLabelColumn8 As ZalvaRo.Controls.ReportList.DataGridViewLabelColumn
    Friend DataGridViewLabelColumn9 As ZalvaRo.Controls.ReportList.DataGridViewLabelColumn
    Friend DataGridViewLabelColumn10 As ZalvaRo.Controls.ReportList.DataGridViewLabelColumn
    Friend WithEvents tpStatistics As System.Windows.Forms.TabPage
    Friend WithEvents tpEarnings As System.Windows.Forms.TabPage
    Friend WithEvents Earnings As ZalvaRo.Reports.Earnings
    Friend WithEvents Quote As ZalvaRo.Reports.Quote
    Friend WithEvents Profile As ZalvaRo.Reports.Profile
    Friend WithEvents Statistics As ZalvaRo.Reports.Statistics
    Friend WithEvents Financials As ZalvaRo.Reports.Financials
End Class
