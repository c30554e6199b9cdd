<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InvestmentDetail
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
        Me.btnAnalyze = New System.Windows.Forms.Button
        Me.Layout = New System.Windows.Forms.TableLayoutPanel
        Me.DetailsPanel = New System.Windows.Forms.TableLayoutPanel
        Me.LayoutL = New System.Windows.Forms.TableLayoutPanel
        Me.pnlRow4 = New System.Windows.Forms.TableLayoutPanel
        Me.pnlRow3 = New System.Windows.Forms.TableLayoutPanel
        Me.pnlStopLoss = New System.Windows.Forms.FlowLayoutPanel
        Me.pnlRow1 = New System.Windows.Forms.TableLayoutPanel
        Me.pnlInvestmentType = New System.Windows.Forms.FlowLayoutPanel
        Me.hdrInvestmentType = New System.Windows.Forms.Label
        Me.lblInvestmentType = New System.Windows.Forms.Label
        Me.pnlSymbol = New System.Windows.Forms.FlowLayoutPanel
        Me.hdrSymbol = New System.Windows.Forms.Label
        Me.lnkSymbol = New System.Windows.Forms.LinkLabel
        Me.pnlRow2 = New System.Windows.Forms.TableLayoutPanel
        Me.pnlPrice = New System.Windows.Forms.FlowLayoutPanel
        Me.hdrPrice = New System.Windows.Forms.Label
        Me.lblPrice = New System.Windows.Forms.Label
        Me.pnlShares = New System.Windows.Forms.FlowLayoutPanel
        Me.hdrShares = New System.Windows.Forms.Label
        Me.lblShares = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.LayoutR = New System.Windows.Forms.TableLayoutPanel
        Me.pnlProjPrice = New System.Windows.Forms.FlowLayoutPanel
        Me.hdrProjPrice = New System.Windows.Forms.Label
        Me.lblProjPrice = New System.Windows.Forms.Label
        Me.pnlProjReturn = New System.Windows.Forms.FlowLayoutPanel
        Me.hdrProjGrowth = New System.Windows.Forms.Label
        Me.lblProjGrowth = New System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.pnlRating = New System.Windows.Forms.FlowLayoutPanel
        Me.hdrRating = New System.Windows.Forms.Label
        Me.lblRating = New System.Windows.Forms.Label
        Me.pnlRisk = New System.Windows.Forms.FlowLayoutPanel
        Me.hdrRisk = New System.Windows.Forms.Label
        Me.lblRisk = New System.Windows.Forms.Label
        Me.rbRisk = New ZalvaRo.Controls.RatingBar
        Me.rbRating = New ZalvaRo.Controls.RatingBar
        Me.Layout.SuspendLayout()
        Me.DetailsPanel.SuspendLayout()
        Me.LayoutL.SuspendLayout()
        Me.pnlRow3.SuspendLayout()
        Me.pnlRow1.SuspendLayout()
        Me.pnlInvestmentType.SuspendLayout()
        Me.pnlSymbol.SuspendLayout()
        Me.pnlRow2.SuspendLayout()
        Me.pnlPrice.SuspendLayout()
        Me.pnlShares.SuspendLayout()
        Me.LayoutR.SuspendLayout()
        Me.pnlProjPrice.SuspendLayout()
        Me.pnlProjReturn.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.pnlRating.SuspendLayout()
        Me.pnlRisk.SuspendLayout()
        CType(Me.rbRisk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rbRating, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnAnalyze
        '
        Me.btnAnalyze.BackColor = System.Drawing.Color.Green
        Me.btnAnalyze.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAnalyze.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnAnalyze.FlatAppearance.BorderColor = System.Drawing.Color.DarkGreen
        Me.btnAnalyze.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAnalyze.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAnalyze.ForeColor = System.Drawing.Color.White
        Me.btnAnalyze.Location = New System.Drawing.Point(117, 78)
        Me.btnAnalyze.Name = "btnAnalyze"
        Me.btnAnalyze.Size = New System.Drawing.Size(100, 31)
        Me.btnAnalyze.TabIndex = 1
        Me.btnAnalyze.Text = "Analyze"
        Me.btnAnalyze.UseVisualStyleBackColor = False
        '
        'Layout
        '
        Me.Layout.ColumnCount = 5
        Me.Layout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.Layout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.Layout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.Layout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.Layout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.0!))
        Me.Layout.Controls.Add(Me.DetailsPanel, 0, 1)
        Me.Layout.Controls.Add(Me.lblTitle, 0, 0)
        Me.Layout.Controls.Add(Me.LayoutR, 4, 1)
        Me.Layout.Controls.Add(Me.TableLayoutPanel1, 2, 1)
        Me.Layout.Dock = System.Windows.Forms.DockStyle.Top
        Me.Layout.Location = New System.Drawing.Point(10, 10)
        Me.Layout.Margin = New System.Windows.Forms.Padding(0)
        Me.Layout.Name = "Layout"
        Me.Layout.RowCount = 2
        Me.Layout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.Layout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 80.0!))
        Me.Layout.Size = New System.Drawing.Size(776, 140)
        Me.Layout.TabIndex = 0
        '
        'DetailsPanel
        '
        Me.DetailsPanel.BackColor = System.Drawing.Color.Ivory
        Me.DetailsPanel.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.DetailsPanel.ColumnCount = 1
        Me.DetailsPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.DetailsPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.DetailsPanel.Controls.Add(Me.LayoutL, 0, 0)
        Me.DetailsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DetailsPanel.Location = New System.Drawing.Point(0, 28)
        Me.DetailsPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.DetailsPanel.Name = "DetailsPanel"
        Me.DetailsPanel.RowCount = 1
        Me.DetailsPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.DetailsPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.DetailsPanel.Size = New System.Drawing.Size(310, 112)
        Me.DetailsPanel.TabIndex = 2
        '
        'LayoutL
        '
        Me.LayoutL.BackColor = System.Drawing.Color.Transparent
        Me.LayoutL.ColumnCount = 1
        Me.LayoutL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.LayoutL.Controls.Add(Me.pnlRow4, 0, 3)
        Me.LayoutL.Controls.Add(Me.pnlRow3, 0, 2)
        Me.LayoutL.Controls.Add(Me.pnlRow1, 0, 0)
        Me.LayoutL.Controls.Add(Me.pnlRow2, 0, 1)
        Me.LayoutL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutL.Location = New System.Drawing.Point(4, 4)
        Me.LayoutL.Name = "LayoutL"
        Me.LayoutL.RowCount = 4
        Me.LayoutL.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.LayoutL.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.LayoutL.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.LayoutL.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.LayoutL.Size = New System.Drawing.Size(302, 104)
        Me.LayoutL.TabIndex = 1
        '
        'pnlRow4
        '
        Me.pnlRow4.ColumnCount = 2
        Me.pnlRow4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.pnlRow4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.pnlRow4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRow4.Location = New System.Drawing.Point(0, 78)
        Me.pnlRow4.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlRow4.Name = "pnlRow4"
        Me.pnlRow4.RowCount = 1
        Me.pnlRow4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.pnlRow4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.pnlRow4.Size = New System.Drawing.Size(302, 26)
        Me.pnlRow4.TabIndex = 7
        '
        'pnlRow3
        '
        Me.pnlRow3.ColumnCount = 2
        Me.pnlRow3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.pnlRow3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.pnlRow3.Controls.Add(Me.pnlStopLoss, 1, 0)
        Me.pnlRow3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRow3.Location = New System.Drawing.Point(0, 52)
        Me.pnlRow3.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlRow3.Name = "pnlRow3"
        Me.pnlRow3.RowCount = 1
        Me.pnlRow3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.pnlRow3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.pnlRow3.Size = New System.Drawing.Size(302, 26)
        Me.pnlRow3.TabIndex = 6
        '
        'pnlStopLoss
        '
        Me.pnlStopLoss.AutoSize = True
        Me.pnlStopLoss.Location = New System.Drawing.Point(154, 3)
        Me.pnlStopLoss.Name = "pnlStopLoss"
        Me.pnlStopLoss.Size = New System.Drawing.Size(0, 0)
        Me.pnlStopLoss.TabIndex = 5
        Me.pnlStopLoss.WrapContents = False
        '
        'pnlRow1
        '
        Me.pnlRow1.ColumnCount = 2
        Me.pnlRow1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.pnlRow1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.pnlRow1.Controls.Add(Me.pnlInvestmentType, 1, 0)
        Me.pnlRow1.Controls.Add(Me.pnlSymbol, 0, 0)
        Me.pnlRow1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRow1.Location = New System.Drawing.Point(0, 0)
        Me.pnlRow1.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlRow1.Name = "pnlRow1"
        Me.pnlRow1.RowCount = 1
        Me.pnlRow1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.pnlRow1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.pnlRow1.Size = New System.Drawing.Size(302, 26)
        Me.pnlRow1.TabIndex = 0
        '
        'pnlInvestmentType
        '
        Me.pnlInvestmentType.AutoSize = True
        Me.pnlInvestmentType.Controls.Add(Me.hdrInvestmentType)
        Me.pnlInvestmentType.Controls.Add(Me.lblInvestmentType)
        Me.pnlInvestmentType.Location = New System.Drawing.Point(154, 3)
        Me.pnlInvestmentType.Name = "pnlInvestmentType"
        Me.pnlInvestmentType.Size = New System.Drawing.Size(86, 13)
        Me.pnlInvestmentType.TabIndex = 4
        Me.pnlInvestmentType.WrapContents = False
        '
        'hdrInvestmentType
        '
        Me.hdrInvestmentType.AutoSize = True
        Me.hdrInvestmentType.ForeColor = System.Drawing.Color.Black
        Me.hdrInvestmentType.Location = New System.Drawing.Point(3, 0)
        Me.hdrInvestmentType.Name = "hdrInvestmentType"
        Me.hdrInvestmentType.Size = New System.Drawing.Size(34, 13)
        Me.hdrInvestmentType.TabIndex = 3
        Me.hdrInvestmentType.Text = "Type:"
        '
        'lblInvestmentType
        '
        Me.lblInvestmentType.AutoSize = True
        Me.lblInvestmentType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvestmentType.ForeColor = System.Drawing.Color.Black
        Me.lblInvestmentType.Location = New System.Drawing.Point(43, 0)
        Me.lblInvestmentType.Name = "lblInvestmentType"
        Me.lblInvestmentType.Size = New System.Drawing.Size(40, 13)
        Me.lblInvestmentType.TabIndex = 0
        Me.lblInvestmentType.Text = "Stock"
        '
        'pnlSymbol
        '
        Me.pnlSymbol.AutoSize = True
        Me.pnlSymbol.Controls.Add(Me.hdrSymbol)
        Me.pnlSymbol.Controls.Add(Me.lnkSymbol)
        Me.pnlSymbol.Location = New System.Drawing.Point(3, 3)
        Me.pnlSymbol.Name = "pnlSymbol"
        Me.pnlSymbol.Size = New System.Drawing.Size(97, 13)
        Me.pnlSymbol.TabIndex = 2
        Me.pnlSymbol.WrapContents = False
        '
        'hdrSymbol
        '
        Me.hdrSymbol.AutoSize = True
        Me.hdrSymbol.ForeColor = System.Drawing.Color.Black
        Me.hdrSymbol.Location = New System.Drawing.Point(3, 0)
        Me.hdrSymbol.Name = "hdrSymbol"
        Me.hdrSymbol.Size = New System.Drawing.Size(44, 13)
        Me.hdrSymbol.TabIndex = 2
        Me.hdrSymbol.Text = "Symbol:"
        '
        'lnkSymbol
        '
        Me.lnkSymbol.ActiveLinkColor = System.Drawing.Color.RoyalBlue
        Me.lnkSymbol.AutoSize = True
        Me.lnkSymbol.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkSymbol.LinkColor = System.Drawing.Color.RoyalBlue
        Me.lnkSymbol.Location = New System.Drawing.Point(53, 0)
        Me.lnkSymbol.Name = "lnkSymbol"
        Me.lnkSymbol.Size = New System.Drawing.Size(41, 13)
        Me.lnkSymbol.TabIndex = 0
        Me.lnkSymbol.TabStop = True
        Me.lnkSymbol.Text = "SYMB"
        Me.lnkSymbol.VisitedLinkColor = System.Drawing.Color.RoyalBlue
        '
        'pnlRow2
        '
        Me.pnlRow2.ColumnCount = 2
        Me.pnlRow2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.pnlRow2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.pnlRow2.Controls.Add(Me.pnlPrice, 0, 0)
        Me.pnlRow2.Controls.Add(Me.pnlShares, 1, 0)
        Me.pnlRow2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRow2.Location = New System.Drawing.Point(0, 26)
        Me.pnlRow2.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlRow2.Name = "pnlRow2"
        Me.pnlRow2.RowCount = 1
        Me.pnlRow2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.pnlRow2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.pnlRow2.Size = New System.Drawing.Size(302, 26)
        Me.pnlRow2.TabIndex = 3
        '
        'pnlPrice
        '
        Me.pnlPrice.AutoSize = True
        Me.pnlPrice.Controls.Add(Me.hdrPrice)
        Me.pnlPrice.Controls.Add(Me.lblPrice)
        Me.pnlPrice.Location = New System.Drawing.Point(3, 3)
        Me.pnlPrice.Name = "pnlPrice"
        Me.pnlPrice.Size = New System.Drawing.Size(101, 13)
        Me.pnlPrice.TabIndex = 3
        Me.pnlPrice.WrapContents = False
        '
        'hdrPrice
        '
        Me.hdrPrice.AutoSize = True
        Me.hdrPrice.ForeColor = System.Drawing.Color.Black
        Me.hdrPrice.Location = New System.Drawing.Point(3, 0)
        Me.hdrPrice.Name = "hdrPrice"
        Me.hdrPrice.Size = New System.Drawing.Size(57, 13)
        Me.hdrPrice.TabIndex = 3
        Me.hdrPrice.Text = "Last Price:"
        '
        'lblPrice
        '
        Me.lblPrice.AutoSize = True
        Me.lblPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrice.ForeColor = System.Drawing.Color.Black
        Me.lblPrice.Location = New System.Drawing.Point(66, 0)
        Me.lblPrice.Name = "lblPrice"
        Me.lblPrice.Size = New System.Drawing.Size(32, 13)
        Me.lblPrice.TabIndex = 0
        Me.lblPrice.Text = "0.00"
        '
        'pnlShares
        '
        Me.pnlShares.AutoSize = True
        Me.pnlShares.Controls.Add(Me.hdrShares)
        Me.pnlShares.Controls.Add(Me.lblShares)
        Me.pnlShares.Location = New System.Drawing.Point(154, 3)
        Me.pnlShares.Name = "pnlShares"
        Me.pnlShares.Size = New System.Drawing.Size(69, 13)
        Me.pnlShares.TabIndex = 4
        Me.pnlShares.WrapContents = False
        '
        'hdrShares
        '
        Me.hdrShares.AutoSize = True
        Me.hdrShares.ForeColor = System.Drawing.Color.Black
        Me.hdrShares.Location = New System.Drawing.Point(3, 0)
        Me.hdrShares.Name = "hdrShares"
        Me.hdrShares.Size = New System.Drawing.Size(43, 13)
        Me.hdrShares.TabIndex = 3
        Me.hdrShares.Text = "Shares:"
        '
        'lblShares
        '
        Me.lblShares.AutoSize = True
        Me.lblShares.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblShares.ForeColor = System.Drawing.Color.Black
        Me.lblShares.Location = New System.Drawing.Point(52, 0)
        Me.lblShares.Name = "lblShares"
        Me.lblShares.Size = New System.Drawing.Size(14, 13)
        Me.lblShares.TabIndex = 0
        Me.lblShares.Text = "0"
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.Layout.SetColumnSpan(Me.lblTitle, 5)
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(43, 20)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Title"
        '
        'LayoutR
        '
        Me.LayoutR.BackColor = System.Drawing.Color.Transparent
        Me.LayoutR.ColumnCount = 1
        Me.LayoutR.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.LayoutR.Controls.Add(Me.pnlProjPrice, 0, 1)
        Me.LayoutR.Controls.Add(Me.pnlProjReturn, 0, 0)
        Me.LayoutR.Controls.Add(Me.btnAnalyze, 0, 3)
        Me.LayoutR.Dock = System.Windows.Forms.DockStyle.Right
        Me.LayoutR.Location = New System.Drawing.Point(556, 28)
        Me.LayoutR.Margin = New System.Windows.Forms.Padding(0)
        Me.LayoutR.Name = "LayoutR"
        Me.LayoutR.RowCount = 4
        Me.LayoutR.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 23.0!))
        Me.LayoutR.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 23.0!))
        Me.LayoutR.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 23.0!))
        Me.LayoutR.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 31.0!))
        Me.LayoutR.Size = New System.Drawing.Size(220, 112)
        Me.LayoutR.TabIndex = 0
        '
        'pnlProjPrice
        '
        Me.pnlProjPrice.AutoSize = True
        Me.pnlProjPrice.Controls.Add(Me.hdrProjPrice)
        Me.pnlProjPrice.Controls.Add(Me.lblProjPrice)
        Me.pnlProjPrice.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlProjPrice.Location = New System.Drawing.Point(5, 28)
        Me.pnlProjPrice.Name = "pnlProjPrice"
        Me.pnlProjPrice.Size = New System.Drawing.Size(212, 19)
        Me.pnlProjPrice.TabIndex = 5
        Me.pnlProjPrice.WrapContents = False
        '
        'hdrProjPrice
        '
        Me.hdrProjPrice.ForeColor = System.Drawing.Color.Black
        Me.hdrProjPrice.Location = New System.Drawing.Point(3, 0)
        Me.hdrProjPrice.Name = "hdrProjPrice"
        Me.hdrProjPrice.Size = New System.Drawing.Size(100, 20)
        Me.hdrProjPrice.TabIndex = 0
        Me.hdrProjPrice.Text = "Proj. Price (1-Yr):"
        Me.hdrProjPrice.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblProjPrice
        '
        Me.lblProjPrice.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblProjPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProjPrice.ForeColor = System.Drawing.Color.Black
        Me.lblProjPrice.Location = New System.Drawing.Point(109, 0)
        Me.lblProjPrice.Name = "lblProjPrice"
        Me.lblProjPrice.Size = New System.Drawing.Size(100, 20)
        Me.lblProjPrice.TabIndex = 0
        Me.lblProjPrice.Text = "0.00"
        Me.lblProjPrice.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlProjReturn
        '
        Me.pnlProjReturn.AutoSize = True
        Me.pnlProjReturn.Controls.Add(Me.hdrProjGrowth)
        Me.pnlProjReturn.Controls.Add(Me.lblProjGrowth)
        Me.pnlProjReturn.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlProjReturn.Location = New System.Drawing.Point(5, 3)
        Me.pnlProjReturn.Name = "pnlProjReturn"
        Me.pnlProjReturn.Size = New System.Drawing.Size(212, 19)
        Me.pnlProjReturn.TabIndex = 2
        Me.pnlProjReturn.WrapContents = False
        '
        'hdrProjGrowth
        '
        Me.hdrProjGrowth.ForeColor = System.Drawing.Color.Black
        Me.hdrProjGrowth.Location = New System.Drawing.Point(3, 0)
        Me.hdrProjGrowth.Name = "hdrProjGrowth"
        Me.hdrProjGrowth.Size = New System.Drawing.Size(100, 20)
        Me.hdrProjGrowth.TabIndex = 0
        Me.hdrProjGrowth.Text = "Proj. Growth (1-Yr):"
        Me.hdrProjGrowth.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblProjGrowth
        '
        Me.lblProjGrowth.BackColor = System.Drawing.Color.Honeydew
        Me.lblProjGrowth.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProjGrowth.ForeColor = System.Drawing.Color.Green
        Me.lblProjGrowth.Location = New System.Drawing.Point(109, 0)
        Me.lblProjGrowth.Name = "lblProjGrowth"
        Me.lblProjGrowth.Size = New System.Drawing.Size(100, 20)
        Me.lblProjGrowth.TabIndex = 0
        Me.lblProjGrowth.Text = "0.00%"
        Me.lblProjGrowth.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.pnlRating, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.rbRisk, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.rbRating, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.pnlRisk, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(348, 28)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(116, 112)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'pnlRating
        '
        Me.pnlRating.AutoSize = True
        Me.pnlRating.Controls.Add(Me.hdrRating)
        Me.pnlRating.Controls.Add(Me.lblRating)
        Me.pnlRating.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlRating.Location = New System.Drawing.Point(0, 12)
        Me.pnlRating.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.pnlRating.Name = "pnlRating"
        Me.pnlRating.Size = New System.Drawing.Size(113, 13)
        Me.pnlRating.TabIndex = 4
        Me.pnlRating.WrapContents = False
        '
        'hdrRating
        '
        Me.hdrRating.AutoSize = True
        Me.hdrRating.ForeColor = System.Drawing.Color.Black
        Me.hdrRating.Location = New System.Drawing.Point(0, 0)
        Me.hdrRating.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.hdrRating.Name = "hdrRating"
        Me.hdrRating.Size = New System.Drawing.Size(41, 13)
        Me.hdrRating.TabIndex = 0
        Me.hdrRating.Text = "Rating:"
        '
        'lblRating
        '
        Me.lblRating.AutoSize = True
        Me.lblRating.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRating.ForeColor = System.Drawing.Color.Black
        Me.lblRating.Location = New System.Drawing.Point(47, 0)
        Me.lblRating.Name = "lblRating"
        Me.lblRating.Size = New System.Drawing.Size(60, 13)
        Me.lblRating.TabIndex = 0
        Me.lblRating.Text = "Moderate"
        '
        'pnlRisk
        '
        Me.pnlRisk.AutoSize = True
        Me.pnlRisk.Controls.Add(Me.hdrRisk)
        Me.pnlRisk.Controls.Add(Me.lblRisk)
        Me.pnlRisk.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlRisk.Location = New System.Drawing.Point(0, 68)
        Me.pnlRisk.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.pnlRisk.Name = "pnlRisk"
        Me.pnlRisk.Size = New System.Drawing.Size(113, 13)
        Me.pnlRisk.TabIndex = 2
        Me.pnlRisk.WrapContents = False
        '
        'hdrRisk
        '
        Me.hdrRisk.AutoSize = True
        Me.hdrRisk.ForeColor = System.Drawing.Color.Black
        Me.hdrRisk.Location = New System.Drawing.Point(0, 0)
        Me.hdrRisk.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.hdrRisk.Name = "hdrRisk"
        Me.hdrRisk.Size = New System.Drawing.Size(31, 13)
        Me.hdrRisk.TabIndex = 0
        Me.hdrRisk.Text = "Risk:"
        '
        'lblRisk
        '
        Me.lblRisk.AutoSize = True
        Me.lblRisk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRisk.ForeColor = System.Drawing.Color.Black
        Me.lblRisk.Location = New System.Drawing.Point(37, 0)
        Me.lblRisk.Name = "lblRisk"
        Me.lblRisk.Size = New System.Drawing.Size(60, 13)
        Me.lblRisk.TabIndex = 0
        Me.lblRisk.Text = "Moderate"
        '
        'rbRisk
        '
        Me.rbRisk.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rbRisk.IsInverse = False
        Me.rbRisk.Location = New System.Drawing.Point(3, 87)
        Me.rbRisk.Name = "rbRisk"
        Me.rbRisk.Size = New System.Drawing.Size(110, 22)
        Me.rbRisk.TabIndex = 4
        Me.rbRisk.TabStop = False
        Me.rbRisk.Value = Double.NaN
        '
        'rbRating
        '
        Me.rbRating.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rbRating.IsInverse = False
        Me.rbRating.Location = New System.Drawing.Point(3, 31)
        Me.rbRating.Name = "rbRating"
        Me.rbRating.Size = New System.Drawing.Size(110, 22)
        Me.rbRating.TabIndex = 3
        Me.rbRating.TabStop = False
        Me.rbRating.Value = Double.NaN
        '
        'InvestmentDetail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me.Layout)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "InvestmentDetail"
        Me.Padding = New System.Windows.Forms.Padding(10)
        Me.Size = New System.Drawing.Size(796, 163)
        Me.Layout.ResumeLayout(False)
        Me.Layout.PerformLayout()
        Me.DetailsPanel.ResumeLayout(False)
        Me.LayoutL.ResumeLayout(False)
        Me.pnlRow3.ResumeLayout(False)
        Me.pnlRow3.PerformLayout()
        Me.pnlRow1.ResumeLayout(False)
        Me.pnlRow1.PerformLayout()
        Me.pnlInvestmentType.ResumeLayout(False)
        Me.pnlInvestmentType.PerformLayout()
        Me.pnlSymbol.ResumeLayout(False)
        Me.pnlSymbol.PerformLayout()
        Me.pnlRow2.ResumeLayout(False)
        Me.pnlRow2.PerformLayout()
        Me.pnlPrice.ResumeLayout(False)
        Me.pnlPrice.PerformLayout()
        Me.pnlShares.ResumeLayout(False)
        Me.pnlShares.PerformLayout()
        Me.LayoutR.ResumeLayout(False)
        Me.LayoutR.PerformLayout()
        Me.pnlProjPrice.ResumeLayout(False)
        Me.pnlProjReturn.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.pnlRating.ResumeLayout(False)
        Me.pnlRating.PerformLayout()
        Me.pnlRisk.ResumeLayout(False)
        Me.pnlRisk.PerformLayout()
        CType(Me.rbRisk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rbRating, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnAnalyze As System.Windows.Forms.Button
    Friend WithEvents Layout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents LayoutR As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LayoutL As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlProjReturn As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents hdrProjGrowth As System.Windows.Forms.Label
    Friend WithEvents lblProjGrowth As System.Windows.Forms.Label
    Friend WithEvents pnlRow1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlSymbol As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents hdrSymbol As System.Windows.Forms.Label
    Friend WithEvents lnkSymbol As System.Windows.Forms.LinkLabel
    Friend WithEvents pnlRow2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlInvestmentType As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents hdrInvestmentType As System.Windows.Forms.Label
    Friend WithEvents lblInvestmentType As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlRisk As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents hdrRisk As System.Windows.Forms.Label
    Friend WithEvents lblRisk As System.Windows.Forms.Label
    Friend WithEvents rbRating As ZalvaRo.Controls.RatingBar
    Friend WithEvents DetailsPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlProjPrice As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents hdrProjPrice As System.Windows.Forms.Label
    Friend WithEvents lblProjPrice As System.Windows.Forms.Label
    Friend WithEvents pnlPrice As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents hdrPrice As System.Windows.Forms.Label
    Friend WithEvents lblPrice As System.Windows.Forms.Label
    Friend WithEvents pnlRating As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents hdrRating As System.Windows.Forms.Label
    Friend WithEvents lblRating As System.Windows.Forms.Label
    Friend WithEvents rbRisk As ZalvaRo.Controls.RatingBar
    Friend WithEvents pnlShares As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents hdrShares As System.Windows.Forms.Label
    Friend WithEvents lblShares As System.Windows.Forms.Label
    Friend WithEvents pnlRow4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlRow3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlStopLoss As System.Windows.Forms.FlowLayoutPanel

End Class
