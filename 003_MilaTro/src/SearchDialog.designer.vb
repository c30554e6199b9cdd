<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SearchDialog))
        Me.Wizard = New ZalvaRo.Controls.Wizard()
        Me.wpMarket = New ZalvaRo.Controls.WizardPage()
        Me.hdrMarket = New System.Windows.Forms.Label()
        Me.cbbMarket = New System.Windows.Forms.ComboBox()
        Me.wpRisk = New ZalvaRo.Controls.WizardPage()
        Me.hdrRisk = New System.Windows.Forms.Label()
        Me.cbbRisk = New System.Windows.Forms.ComboBox()
        Me.wpGrowth = New ZalvaRo.Controls.WizardPage()
        Me.hdrGrowth = New System.Windows.Forms.Label()
        Me.cbbGrowth = New System.Windows.Forms.ComboBox()
        Me.wpRating = New ZalvaRo.Controls.WizardPage()
        Me.hdrStrength = New System.Windows.Forms.Label()
        Me.cbbStrength = New System.Windows.Forms.ComboBox()
        Me.wpType = New ZalvaRo.Controls.WizardPage()
        Me.hdrInvestmentType = New System.Windows.Forms.Label()
        Me.cbbInvestmentType = New System.Windows.Forms.ComboBox()
        Me.wpWelcome = New ZalvaRo.Controls.WizardPage()
        Me.wpFinish = New ZalvaRo.Controls.WizardPage()
        Me.wpInvestment = New ZalvaRo.Controls.WizardPage()
        Me.txtInvestmentValue = New System.Windows.Forms.TextBox()
        Me.hdrInvestmentValue = New System.Windows.Forms.Label()
        Me.wpValue = New ZalvaRo.Controls.WizardPage()
        Me.wpTrend = New ZalvaRo.Controls.WizardPage()
        Me.wpIndustry = New ZalvaRo.Controls.WizardPage()
        Me.wpPrice = New ZalvaRo.Controls.WizardPage()
        Me.wpCapitalization = New ZalvaRo.Controls.WizardPage()
        Me.hdrValue = New System.Windows.Forms.Label()
        Me.cbbValue = New System.Windows.Forms.ComboBox()
        Me.hdrIndustry = New System.Windows.Forms.Label()
        Me.cbbIndustry = New System.Windows.Forms.ComboBox()
        Me.hdrTrend = New System.Windows.Forms.Label()
        Me.cbbTrend = New System.Windows.Forms.ComboBox()
        Me.hdrPriceMin = New System.Windows.Forms.Label()
        Me.cbbPriceMin = New System.Windows.Forms.ComboBox()
        Me.hdrPriceMax = New System.Windows.Forms.Label()
        Me.cbbPriceMax = New System.Windows.Forms.ComboBox()
        Me.hdrCapitalization = New System.Windows.Forms.Label()
        Me.cbbCapitalization = New System.Windows.Forms.ComboBox()
        Me.lblPrice = New System.Windows.Forms.Label()
        Me.Wizard.SuspendLayout()
        Me.wpMarket.SuspendLayout()
        Me.wpRisk.SuspendLayout()
        Me.wpGrowth.SuspendLayout()
        Me.wpRating.SuspendLayout()
        Me.wpType.SuspendLayout()
        Me.wpInvestment.SuspendLayout()
        Me.wpValue.SuspendLayout()
        Me.wpTrend.SuspendLayout()
        Me.wpIndustry.SuspendLayout()
        Me.wpPrice.SuspendLayout()
        Me.wpCapitalization.SuspendLayout()
        Me.SuspendLayout()
        '
        'Wizard
        '
        Me.Wizard.Controls.Add(Me.wpMarket)
        Me.Wizard.Controls.Add(Me.wpCapitalization)
        Me.Wizard.Controls.Add(Me.wpPrice)
        Me.Wizard.Controls.Add(Me.wpTrend)
        Me.Wizard.Controls.Add(Me.wpIndustry)
        Me.Wizard.Controls.Add(Me.wpRisk)
        Me.Wizard.Controls.Add(Me.wpValue)
        Me.Wizard.Controls.Add(Me.wpGrowth)
        Me.Wizard.Controls.Add(Me.wpRating)
        Me.Wizard.Controls.Add(Me.wpType)
        Me.Wizard.Controls.Add(Me.wpInvestment)
        Me.Wizard.Controls.Add(Me.wpFinish)
        Me.Wizard.Controls.Add(Me.wpWelcome)
        Me.Wizard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Wizard.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 9.5!)
        Me.Wizard.HeaderImage = CType(resources.GetObject("Wizard.HeaderImage"), System.Drawing.Image)
        Me.Wizard.HeaderTitleFont = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Wizard.Location = New System.Drawing.Point(0, 0)
        Me.Wizard.Name = "Wizard"
        Me.Wizard.Pages.AddRange(New ZalvaRo.Controls.WizardPage() {Me.wpWelcome, Me.wpType, Me.wpRating, Me.wpGrowth, Me.wpValue, Me.wpRisk, Me.wpIndustry, Me.wpTrend, Me.wpPrice, Me.wpCapitalization, Me.wpMarket, Me.wpInvestment, Me.wpFinish})
        Me.Wizard.Size = New System.Drawing.Size(634, 452)
        Me.Wizard.TabIndex = 0
        Me.Wizard.TabStop = False
        Me.Wizard.WelcomeFont = New System.Drawing.Font("Microsoft Sans Serif", 9.5!)
        Me.Wizard.WelcomeImage = CType(resources.GetObject("Wizard.WelcomeImage"), System.Drawing.Image)
        '
        'wpMarket
        '
        Me.wpMarket.Controls.Add(Me.hdrMarket)
        Me.wpMarket.Controls.Add(Me.cbbMarket)
        Me.wpMarket.Description = "Select your market"
        Me.wpMarket.Location = New System.Drawing.Point(0, 0)
        Me.wpMarket.Name = "wpMarket"
        Me.wpMarket.Size = New System.Drawing.Size(634, 404)
        Me.wpMarket.Style = ZalvaRo.Controls.WizardPageStyle.Standard
        Me.wpMarket.TabIndex = 10
        Me.wpMarket.Title = "Market"
        '
        'hdrMarket
        '
        Me.hdrMarket.AutoSize = True
        Me.hdrMarket.Location = New System.Drawing.Point(216, 183)
        Me.hdrMarket.Name = "hdrMarket"
        Me.hdrMarket.Size = New System.Drawing.Size(43, 13)
        Me.hdrMarket.TabIndex = 8
        Me.hdrMarket.Text = "Market:"
        '
        'cbbMarket
        '
        Me.cbbMarket.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbMarket.FormattingEnabled = True
        Me.cbbMarket.Location = New System.Drawing.Point(218, 200)
        Me.cbbMarket.Name = "cbbMarket"
        Me.cbbMarket.Size = New System.Drawing.Size(200, 21)
        Me.cbbMarket.TabIndex = 7
        '
        'wpRisk
        '
        Me.wpRisk.Controls.Add(Me.hdrRisk)
        Me.wpRisk.Controls.Add(Me.cbbRisk)
        Me.wpRisk.Description = "Choose the maximum risk you would like to take"
        Me.wpRisk.Location = New System.Drawing.Point(0, 0)
        Me.wpRisk.Name = "wpRisk"
        Me.wpRisk.Size = New System.Drawing.Size(634, 404)
        Me.wpRisk.Style = ZalvaRo.Controls.WizardPageStyle.Standard
        Me.wpRisk.TabIndex = 0
        Me.wpRisk.Title = "Risk"
        '
        'hdrRisk
        '
        Me.hdrRisk.AutoSize = True
        Me.hdrRisk.Location = New System.Drawing.Point(216, 183)
        Me.hdrRisk.Name = "hdrRisk"
        Me.hdrRisk.Size = New System.Drawing.Size(78, 13)
        Me.hdrRisk.TabIndex = 6
        Me.hdrRisk.Text = "Maximum Risk:"
        '
        'cbbRisk
        '
        Me.cbbRisk.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbRisk.FormattingEnabled = True
        Me.cbbRisk.Location = New System.Drawing.Point(218, 200)
        Me.cbbRisk.Name = "cbbRisk"
        Me.cbbRisk.Size = New System.Drawing.Size(200, 21)
        Me.cbbRisk.TabIndex = 5
        '
        'wpGrowth
        '
        Me.wpGrowth.Controls.Add(Me.hdrGrowth)
        Me.wpGrowth.Controls.Add(Me.cbbGrowth)
        Me.wpGrowth.Description = "Choose the projected growth of the investment"
        Me.wpGrowth.Location = New System.Drawing.Point(0, 0)
        Me.wpGrowth.Name = "wpGrowth"
        Me.wpGrowth.Size = New System.Drawing.Size(634, 404)
        Me.wpGrowth.Style = ZalvaRo.Controls.WizardPageStyle.Standard
        Me.wpGrowth.TabIndex = 0
        Me.wpGrowth.Title = "Growth"
        '
        'hdrGrowth
        '
        Me.hdrGrowth.AutoSize = True
        Me.hdrGrowth.Location = New System.Drawing.Point(216, 183)
        Me.hdrGrowth.Name = "hdrGrowth"
        Me.hdrGrowth.Size = New System.Drawing.Size(92, 13)
        Me.hdrGrowth.TabIndex = 6
        Me.hdrGrowth.Text = "Projected Growth:"
        '
        'cbbGrowth
        '
        Me.cbbGrowth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbGrowth.FormattingEnabled = True
        Me.cbbGrowth.Location = New System.Drawing.Point(218, 200)
        Me.cbbGrowth.Name = "cbbGrowth"
        Me.cbbGrowth.Size = New System.Drawing.Size(200, 21)
        Me.cbbGrowth.TabIndex = 5
        '
        'wpRating
        '
        Me.wpRating.Controls.Add(Me.hdrStrength)
        Me.wpRating.Controls.Add(Me.cbbStrength)
        Me.wpRating.Description = "Choose the overall strength of the investment"
        Me.wpRating.Location = New System.Drawing.Point(0, 0)
        Me.wpRating.Name = "wpRating"
        Me.wpRating.Size = New System.Drawing.Size(634, 404)
        Me.wpRating.Style = ZalvaRo.Controls.WizardPageStyle.Standard
        Me.wpRating.TabIndex = 0
        Me.wpRating.Title = "Strength"
        '
        'hdrStrength
        '
        Me.hdrStrength.AutoSize = True
        Me.hdrStrength.Location = New System.Drawing.Point(216, 183)
        Me.hdrStrength.Name = "hdrStrength"
        Me.hdrStrength.Size = New System.Drawing.Size(86, 13)
        Me.hdrStrength.TabIndex = 4
        Me.hdrStrength.Text = "Overall Strength:"
        '
        'cbbStrength
        '
        Me.cbbStrength.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbStrength.FormattingEnabled = True
        Me.cbbStrength.Location = New System.Drawing.Point(218, 200)
        Me.cbbStrength.Name = "cbbStrength"
        Me.cbbStrength.Size = New System.Drawing.Size(200, 21)
        Me.cbbStrength.TabIndex = 3
        '
        'wpType
        '
        Me.wpType.Controls.Add(Me.hdrInvestmentType)
        Me.wpType.Controls.Add(Me.cbbInvestmentType)
        Me.wpType.Description = "Select the type of investment"
        Me.wpType.Location = New System.Drawing.Point(0, 0)
        Me.wpType.Name = "wpType"
        Me.wpType.Size = New System.Drawing.Size(634, 404)
        Me.wpType.Style = ZalvaRo.Controls.WizardPageStyle.Standard
        Me.wpType.TabIndex = 0
        Me.wpType.Title = "Type"
        '
        'hdrInvestmentType
        '
        Me.hdrInvestmentType.AutoSize = True
        Me.hdrInvestmentType.Location = New System.Drawing.Point(216, 183)
        Me.hdrInvestmentType.Name = "hdrInvestmentType"
        Me.hdrInvestmentType.Size = New System.Drawing.Size(89, 13)
        Me.hdrInvestmentType.TabIndex = 2
        Me.hdrInvestmentType.Text = "Investment Type:"
        '
        'cbbInvestmentType
        '
        Me.cbbInvestmentType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbInvestmentType.FormattingEnabled = True
        Me.cbbInvestmentType.Location = New System.Drawing.Point(218, 200)
        Me.cbbInvestmentType.Name = "cbbInvestmentType"
        Me.cbbInvestmentType.Size = New System.Drawing.Size(200, 21)
        Me.cbbInvestmentType.TabIndex = 1
        '
        'wpWelcome
        '
        Me.wpWelcome.Description = "Please click on the ""Next"" button below to choose your search criteria to find n" & _
            "ew Investments."
        Me.wpWelcome.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.wpWelcome.Location = New System.Drawing.Point(0, 0)
        Me.wpWelcome.Name = "wpWelcome"
        Me.wpWelcome.Size = New System.Drawing.Size(634, 404)
        Me.wpWelcome.Style = ZalvaRo.Controls.WizardPageStyle.Welcome
        Me.wpWelcome.TabIndex = 0
        Me.wpWelcome.Title = "Investment Screener"
        '
        'wpFinish
        '
        Me.wpFinish.Description = "Click on the ""OK"" button below to search for new investments. If you would like " & _
            "to change your criteria click on the ""Back"" button."
        Me.wpFinish.Location = New System.Drawing.Point(0, 0)
        Me.wpFinish.Name = "wpFinish"
        Me.wpFinish.Size = New System.Drawing.Size(634, 404)
        Me.wpFinish.Style = ZalvaRo.Controls.WizardPageStyle.Finish
        Me.wpFinish.TabIndex = 0
        Me.wpFinish.Title = "Ready?"
        '
        'wpInvestment
        '
        Me.wpInvestment.Controls.Add(Me.txtInvestmentValue)
        Me.wpInvestment.Controls.Add(Me.hdrInvestmentValue)
        Me.wpInvestment.Description = "Enter the amount (in US dollars) that you would like to invest"
        Me.wpInvestment.Location = New System.Drawing.Point(0, 0)
        Me.wpInvestment.Name = "wpInvestment"
        Me.wpInvestment.Size = New System.Drawing.Size(634, 404)
        Me.wpInvestment.Style = ZalvaRo.Controls.WizardPageStyle.Standard
        Me.wpInvestment.TabIndex = 0
        Me.wpInvestment.Title = "Investment Value"
        '
        'txtInvestmentValue
        '
        Me.txtInvestmentValue.Location = New System.Drawing.Point(219, 201)
        Me.txtInvestmentValue.Name = "txtInvestmentValue"
        Me.txtInvestmentValue.Size = New System.Drawing.Size(200, 20)
        Me.txtInvestmentValue.TabIndex = 7
        '
        'hdrInvestmentValue
        '
        Me.hdrInvestmentValue.AutoSize = True
        Me.hdrInvestmentValue.Location = New System.Drawing.Point(215, 184)
        Me.hdrInvestmentValue.Name = "hdrInvestmentValue"
        Me.hdrInvestmentValue.Size = New System.Drawing.Size(77, 13)
        Me.hdrInvestmentValue.TabIndex = 6
        Me.hdrInvestmentValue.Text = "Investment ($):"
        '
        'wpValue
        '
        Me.wpValue.Controls.Add(Me.hdrValue)
        Me.wpValue.Controls.Add(Me.cbbValue)
        Me.wpValue.Description = "Choose the value of the investment"
        Me.wpValue.Location = New System.Drawing.Point(0, 0)
        Me.wpValue.Name = "wpValue"
        Me.wpValue.Size = New System.Drawing.Size(634, 404)
        Me.wpValue.Style = ZalvaRo.Controls.WizardPageStyle.Standard
        Me.wpValue.TabIndex = 11
        Me.wpValue.Title = "Value"
        '
        'wpTrend
        '
        Me.wpTrend.Controls.Add(Me.hdrTrend)
        Me.wpTrend.Controls.Add(Me.cbbTrend)
        Me.wpTrend.Description = "Select the trend of the investment"
        Me.wpTrend.Location = New System.Drawing.Point(0, 0)
        Me.wpTrend.Name = "wpTrend"
        Me.wpTrend.Size = New System.Drawing.Size(634, 404)
        Me.wpTrend.Style = ZalvaRo.Controls.WizardPageStyle.Standard
        Me.wpTrend.TabIndex = 12
        Me.wpTrend.Title = "Trend"
        '
        'wpIndustry
        '
        Me.wpIndustry.Controls.Add(Me.hdrIndustry)
        Me.wpIndustry.Controls.Add(Me.cbbIndustry)
        Me.wpIndustry.Description = "Select the strength of the overall industry"
        Me.wpIndustry.Location = New System.Drawing.Point(0, 0)
        Me.wpIndustry.Name = "wpIndustry"
        Me.wpIndustry.Size = New System.Drawing.Size(634, 404)
        Me.wpIndustry.Style = ZalvaRo.Controls.WizardPageStyle.Standard
        Me.wpIndustry.TabIndex = 13
        Me.wpIndustry.Title = "Industry"
        '
        'wpPrice
        '
        Me.wpPrice.Controls.Add(Me.lblPrice)
        Me.wpPrice.Controls.Add(Me.hdrPriceMax)
        Me.wpPrice.Controls.Add(Me.cbbPriceMax)
        Me.wpPrice.Controls.Add(Me.hdrPriceMin)
        Me.wpPrice.Controls.Add(Me.cbbPriceMin)
        Me.wpPrice.Description = "Select the price range of the investment"
        Me.wpPrice.Location = New System.Drawing.Point(0, 0)
        Me.wpPrice.Name = "wpPrice"
        Me.wpPrice.Size = New System.Drawing.Size(634, 404)
        Me.wpPrice.Style = ZalvaRo.Controls.WizardPageStyle.Standard
        Me.wpPrice.TabIndex = 14
        Me.wpPrice.Title = "Price"
        '
        'wpCapitalization
        '
        Me.wpCapitalization.Controls.Add(Me.hdrCapitalization)
        Me.wpCapitalization.Controls.Add(Me.cbbCapitalization)
        Me.wpCapitalization.Description = "Select the market capitalization of the investment"
        Me.wpCapitalization.Location = New System.Drawing.Point(0, 0)
        Me.wpCapitalization.Name = "wpCapitalization"
        Me.wpCapitalization.Size = New System.Drawing.Size(634, 404)
        Me.wpCapitalization.Style = ZalvaRo.Controls.WizardPageStyle.Standard
        Me.wpCapitalization.TabIndex = 15
        Me.wpCapitalization.Title = "Capitalization"
        '
        'hdrValue
        '
        Me.hdrValue.AutoSize = True
        Me.hdrValue.Location = New System.Drawing.Point(216, 183)
        Me.hdrValue.Name = "hdrValue"
        Me.hdrValue.Size = New System.Drawing.Size(37, 13)
        Me.hdrValue.TabIndex = 8
        Me.hdrValue.Text = "Value:"
        '
        'cbbValue
        '
        Me.cbbValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbValue.FormattingEnabled = True
        Me.cbbValue.Location = New System.Drawing.Point(218, 200)
        Me.cbbValue.Name = "cbbValue"
        Me.cbbValue.Size = New System.Drawing.Size(200, 21)
        Me.cbbValue.TabIndex = 7
        '
        'hdrIndustry
        '
        Me.hdrIndustry.AutoSize = True
        Me.hdrIndustry.Location = New System.Drawing.Point(216, 183)
        Me.hdrIndustry.Name = "hdrIndustry"
        Me.hdrIndustry.Size = New System.Drawing.Size(90, 13)
        Me.hdrIndustry.TabIndex = 10
        Me.hdrIndustry.Text = "Industry Strength:"
        '
        'cbbIndustry
        '
        Me.cbbIndustry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbIndustry.FormattingEnabled = True
        Me.cbbIndustry.Location = New System.Drawing.Point(218, 200)
        Me.cbbIndustry.Name = "cbbIndustry"
        Me.cbbIndustry.Size = New System.Drawing.Size(200, 21)
        Me.cbbIndustry.TabIndex = 9
        '
        'hdrTrend
        '
        Me.hdrTrend.AutoSize = True
        Me.hdrTrend.Location = New System.Drawing.Point(216, 183)
        Me.hdrTrend.Name = "hdrTrend"
        Me.hdrTrend.Size = New System.Drawing.Size(38, 13)
        Me.hdrTrend.TabIndex = 10
        Me.hdrTrend.Text = "Trend:"
        '
        'cbbTrend
        '
        Me.cbbTrend.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbTrend.FormattingEnabled = True
        Me.cbbTrend.Location = New System.Drawing.Point(218, 200)
        Me.cbbTrend.Name = "cbbTrend"
        Me.cbbTrend.Size = New System.Drawing.Size(200, 21)
        Me.cbbTrend.TabIndex = 9
        '
        'hdrPriceMin
        '
        Me.hdrPriceMin.AutoSize = True
        Me.hdrPriceMin.Location = New System.Drawing.Point(194, 183)
        Me.hdrPriceMin.Name = "hdrPriceMin"
        Me.hdrPriceMin.Size = New System.Drawing.Size(60, 13)
        Me.hdrPriceMin.TabIndex = 10
        Me.hdrPriceMin.Text = "Price (Min):"
        '
        'cbbPriceMin
        '
        Me.cbbPriceMin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbPriceMin.FormattingEnabled = True
        Me.cbbPriceMin.Location = New System.Drawing.Point(196, 200)
        Me.cbbPriceMin.Name = "cbbPriceMin"
        Me.cbbPriceMin.Size = New System.Drawing.Size(98, 21)
        Me.cbbPriceMin.TabIndex = 9
        '
        'hdrPriceMax
        '
        Me.hdrPriceMax.AutoSize = True
        Me.hdrPriceMax.Location = New System.Drawing.Point(341, 183)
        Me.hdrPriceMax.Name = "hdrPriceMax"
        Me.hdrPriceMax.Size = New System.Drawing.Size(63, 13)
        Me.hdrPriceMax.TabIndex = 12
        Me.hdrPriceMax.Text = "Price (Max):"
        '
        'cbbPriceMax
        '
        Me.cbbPriceMax.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbPriceMax.FormattingEnabled = True
        Me.cbbPriceMax.Location = New System.Drawing.Point(343, 200)
        Me.cbbPriceMax.Name = "cbbPriceMax"
        Me.cbbPriceMax.Size = New System.Drawing.Size(98, 21)
        Me.cbbPriceMax.TabIndex = 11
        '
        'hdrCapitalization
        '
        Me.hdrCapitalization.AutoSize = True
        Me.hdrCapitalization.Location = New System.Drawing.Point(216, 183)
        Me.hdrCapitalization.Name = "hdrCapitalization"
        Me.hdrCapitalization.Size = New System.Drawing.Size(108, 13)
        Me.hdrCapitalization.TabIndex = 10
        Me.hdrCapitalization.Text = "Market Capitalization:"
        '
        'cbbCapitalization
        '
        Me.cbbCapitalization.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbCapitalization.FormattingEnabled = True
        Me.cbbCapitalization.Location = New System.Drawing.Point(218, 200)
        Me.cbbCapitalization.Name = "cbbCapitalization"
        Me.cbbCapitalization.Size = New System.Drawing.Size(200, 21)
        Me.cbbCapitalization.TabIndex = 9
        '
        'lblPrice
        '
        Me.lblPrice.AutoSize = True
        Me.lblPrice.Location = New System.Drawing.Point(311, 205)
        Me.lblPrice.Name = "lblPrice"
        Me.lblPrice.Size = New System.Drawing.Size(16, 13)
        Me.lblPrice.TabIndex = 13
        Me.lblPrice.Text = "to"
        '
        'SearchDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(634, 452)
        Me.Controls.Add(Me.Wizard)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SearchDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Search"
        Me.Wizard.ResumeLayout(False)
        Me.wpMarket.ResumeLayout(False)
        Me.wpMarket.PerformLayout()
        Me.wpRisk.ResumeLayout(False)
        Me.wpRisk.PerformLayout()
        Me.wpGrowth.ResumeLayout(False)
        Me.wpGrowth.PerformLayout()
        Me.wpRating.ResumeLayout(False)
        Me.wpRating.PerformLayout()
        Me.wpType.ResumeLayout(False)
        Me.wpType.PerformLayout()
        Me.wpInvestment.ResumeLayout(False)
        Me.wpInvestment.PerformLayout()
        Me.wpValue.ResumeLayout(False)
        Me.wpValue.PerformLayout()
        Me.wpTrend.ResumeLayout(False)
        Me.wpTrend.PerformLayout()
        Me.wpIndustry.ResumeLayout(False)
        Me.wpIndustry.PerformLayout()
        Me.wpPrice.ResumeLayout(False)
        Me.wpPrice.PerformLayout()
        Me.wpCapitalization.ResumeLayout(False)
        Me.wpCapitalization.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Wizard As ZalvaRo.Controls.Wizard
    Friend WithEvents wpGrowth As ZalvaRo.Controls.WizardPage
    Friend WithEvents wpRating As ZalvaRo.Controls.WizardPage
    Friend WithEvents wpType As ZalvaRo.Controls.WizardPage
    Friend WithEvents wpRisk As ZalvaRo.Controls.WizardPage
    Friend WithEvents wpInvestment As ZalvaRo.Controls.WizardPage
    Friend WithEvents wpFinish As ZalvaRo.Controls.WizardPage
    Friend WithEvents wpWelcome As ZalvaRo.Controls.WizardPage
    Friend WithEvents hdrInvestmentType As System.Windows.Forms.Label
    Friend WithEvents cbbInvestmentType As System.Windows.Forms.ComboBox
    Friend WithEvents hdrStrength As System.Windows.Forms.Label
    Friend WithEvents cbbStrength As System.Windows.Forms.ComboBox
    Friend WithEvents hdrGrowth As System.Windows.Forms.Label
    Friend WithEvents cbbGrowth As System.Windows.Forms.ComboBox
    Friend WithEvents txtInvestmentValue As System.Windows.Forms.TextBox
    Friend WithEvents hdrInvestmentValue As System.Windows.Forms.Label
    Friend WithEvents hdrRisk As System.Windows.Forms.Label
    Friend WithEvents cbbRisk As System.Windows.Forms.ComboBox
    Friend WithEvents wpMarket As ZalvaRo.Controls.WizardPage
    Friend WithEvents hdrMarket As System.Windows.Forms.Label
    Friend WithEvents cbbMarket As System.Windows.Forms.ComboBox
    Friend WithEvents wpCapitalization As ZalvaRo.Controls.WizardPage
    Friend WithEvents wpPrice As ZalvaRo.Controls.WizardPage
    Friend WithEvents wpTrend As ZalvaRo.Controls.WizardPage
    Friend WithEvents wpIndustry As ZalvaRo.Controls.WizardPage
    Friend WithEvents wpValue As ZalvaRo.Controls.WizardPage
    Friend WithEvents hdrCapitalization As System.Windows.Forms.Label
    Friend WithEvents cbbCapitalization As System.Windows.Forms.ComboBox
    Friend WithEvents lblPrice As System.Windows.Forms.Label
    Friend WithEvents hdrPriceMax As System.Windows.Forms.Label
    Friend WithEvents cbbPriceMax As System.Windows.Forms.ComboBox
    Friend WithEvents hdrPriceMin As System.Windows.Forms.Label
    Friend WithEvents cbbPriceMin As System.Windows.Forms.ComboBox
    Friend WithEvents hdrTrend As System.Windows.Forms.Label
    Friend WithEvents cbbTrend As System.Windows.Forms.ComboBox
    Friend WithEvents hdrIndustry As System.Windows.Forms.Label
    Friend WithEvents cbbIndustry As System.Windows.Forms.ComboBox
    Friend WithEvents hdrValue As System.Windows.Forms.Label
    Friend WithEvents cbbValue As System.Windows.Forms.ComboBox
End Class
