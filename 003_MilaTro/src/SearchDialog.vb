' Builds a multi-page search wizard and hands the chosen criteria back to the caller as typed,
' read-only properties. The caller sets InvestmentTypes, Markets, DefaultInvestmentType and
' DefaultMarket before the wizard loads. Initialize then fills every combo box with ListItem
' entries: type and market entries come from those tables, and the rating scales and price steps
' are fixed. Each getter casts the selected item's Value, and with no usable selection it returns
' a None member or a sentinel. While the user pages through, AfterSwitchPages skips pages that do
' not apply to the selected investment type.
Imports ZalvaRo.Controls
Imports ZalvaRo.Objects
Imports ZalvaRo.Connect.Server
Imports ZalvaRo.Data
Imports System.Data

Public Class SearchDialog

#Region " Variable Declarations "

    Private m_oAccessLevel As Main.AccessLevel = Main.AccessLevel.None
    ''' <summary>
    ''' Both tables are read only inside Initialize, which runs on Wizard.Load. Assigning them after
    ''' the wizard has loaded does not change the lists already shown.
    ''' </summary>
    Private m_dtInvestmentTypes As DataTableEx = Nothing
    Private m_dtMarkets As DataTableEx = Nothing
    ''' <summary>
    ''' Both default strings are matched against the display text of the list items, not their IDs.
    ''' The index found by that lookup is assigned directly, so a name with no matching item leaves
    ''' the box without a selection.
    ''' </summary>
    Private m_sDefaultInvestmentType As String = String.Empty
    Private m_sDefaultMarket As String = String.Empty

#End Region

#Region " Properties "

    Public Property AccessLevel() As Main.AccessLevel
        Get
            Return m_oAccessLevel
        End Get
        Set(ByVal value As Main.AccessLevel)
            m_oAccessLevel = value
        End Set
    End Property

    Public Property InvestmentTypes() As DataTableEx
        Get
            Return m_dtInvestmentTypes
        End Get
        Set(ByVal value As DataTableEx)
            m_dtInvestmentTypes = value
        End Set
    End Property

    Public Property Markets() As DataTableEx
        Get
            Return m_dtMarkets
        End Get
        Set(ByVal value As DataTableEx)
            m_dtMarkets = value
        End Set
    End Property

    Public Property DefaultInvestmentType() As String
        Get
            Return m_sDefaultInvestmentType
        End Get
        Set(ByVal value As String)
            m_sDefaultInvestmentType = value
        End Set
    End Property

    Public Property DefaultMarket() As String
        Get
            Return m_sDefaultMarket
        End Get
        Set(ByVal value As String)
            m_sDefaultMarket = value
        End Set
    End Property

    ''' <summary>
    ''' The value is the table row's "ID" cast to the enum, so the caller's ID values must convert
    ''' to ServerDataInvestmentType. If nothing is selected, or the item's Value is Nothing, the
    ''' getter returns None.
    ''' </summary>
    Public ReadOnly Property InvestmentType() As ServerDataInvestmentType
        Get
            If cbbInvestmentType.SelectedIndex >= 0 AndAlso Not IsNothing(CType(cbbInvestmentType.SelectedItem, ListItem).Value) Then
                Return CType(CType(cbbInvestmentType.SelectedItem, ListItem).Value, ServerDataInvestmentType)
            Else
                Return ServerDataInvestmentType.None
            End If
        End Get
    End Property

    Public ReadOnly Property Strength() As ServerDataStrengthType
        Get
            ' Every scale in Initialize starts with an "Any" item whose Value is 0. Because 0 is
            ' not Nothing, picking "Any" returns CType(0) rather than taking the None branch.
            ' Picking "Strong" gives Value 2, which is cast to the enum member with value 2.
            If cbbStrength.SelectedIndex >= 0 AndAlso Not IsNothing(CType(cbbStrength.SelectedItem, ListItem).Value) Then
                Return CType(CType(cbbStrength.SelectedItem, ListItem).Value, ServerDataStrengthType)
            Else
                Return ServerDataStrengthType.None
            End If
        End Get
    End Property

    Public ReadOnly Property Growth() As ServerDataGrowthType
        Get
            If cbbGrowth.SelectedIndex >= 0 AndAlso Not IsNothing(CType(cbbGrowth.SelectedItem, ListItem).Value) Then
                Return CType(CType(cbbGrowth.SelectedItem, ListItem).Value, ServerDataGrowthType)
            Else
                Return ServerDataGrowthType.None
            End If
        End Get
    End Property

    Public ReadOnly Property Value() As ServerDataValueType
        Get
            If cbbValue.SelectedIndex >= 0 AndAlso Not IsNothing(CType(cbbValue.SelectedItem, ListItem).Value) Then
                Return CType(CType(cbbValue.SelectedItem, ListItem).Value, ServerDataValueType)
            Else
                Return ServerDataValueType.None
            End If
        End Get
    End Property

    Public ReadOnly Property Risk() As ServerDataRiskType
        Get
            If cbbRisk.SelectedIndex >= 0 AndAlso Not IsNothing(CType(cbbRisk.SelectedItem, ListItem).Value) Then
                Return CType(CType(cbbRisk.SelectedItem, ListItem).Value, ServerDataRiskType)
            Else
                Return ServerDataRiskType.None
            End If
        End Get
    End Property

    ''' <summary>
    ''' Industry reads its own combo box but uses the same eight-step 0–7 scale and the same enum
    ''' type as Strength.
    ''' </summary>
    Public ReadOnly Property Industry() As ServerDataStrengthType
        Get
            If cbbIndustry.SelectedIndex >= 0 AndAlso Not IsNothing(CType(cbbIndustry.SelectedItem, ListItem).Value) Then
                Return CType(CType(cbbIndustry.SelectedItem, ListItem).Value, ServerDataStrengthType)
            Else
                Return ServerDataStrengthType.None
            End If
        End Get
    End Property

    Public ReadOnly Property Trend() As ServerDataTrendType
        Get
            If cbbTrend.SelectedIndex >= 0 AndAlso Not IsNothing(CType(cbbTrend.SelectedItem, ListItem).Value) Then
                Return CType(CType(cbbTrend.SelectedItem, ListItem).Value, ServerDataTrendType)
            Else
                Return ServerDataTrendType.None
            End If
        End Get
    End Property

    Public ReadOnly Property PriceMin() As Double
        Get
            ' "Any" stores 0, so choosing it returns 0.0, the same as having no selection.
            ' Selecting "1,000" returns 1000.0, because the numeric Value is stored apart from the
            ' comma-formatted display text.
            If cbbPriceMin.SelectedIndex >= 0 AndAlso Not IsNothing(CType(cbbPriceMin.SelectedItem, ListItem).Value) Then
                Return CType(CType(cbbPriceMin.SelectedItem, ListItem).Value, Double)
            Else
                Return 0.0
            End If
        End Get
    End Property

    Public ReadOnly Property PriceMax() As Double
        Get
            If cbbPriceMax.SelectedIndex >= 0 AndAlso Not IsNothing(CType(cbbPriceMax.SelectedItem, ListItem).Value) Then
                Return CType(CType(cbbPriceMax.SelectedItem, ListItem).Value, Double)
            Else
                Return 0.0
            End If
        End Get
    End Property

    Public ReadOnly Property Capitalization() As ServerDataCapitalizationType
        Get
            If cbbCapitalization.SelectedIndex >= 0 AndAlso Not IsNothing(CType(cbbCapitalization.SelectedItem, ListItem).Value) Then
                Return CType(CType(cbbCapitalization.SelectedItem, ListItem).Value, ServerDataCapitalizationType)
            Else
                Return ServerDataCapitalizationType.None
            End If
        End Get
    End Property

    Public ReadOnly Property Market() As Int32
        Get
            ' The market ID comes straight from the caller's table, so it is checked with
            ' IsNumeric before the cast. A non-numeric ID and an empty selection both return
            ' Int32.MinValue, and callers must test for that sentinel.
            If cbbMarket.SelectedIndex >= 0 AndAlso Not IsNothing(CType(cbbMarket.SelectedItem, ListItem).Value) Then
                If IsNumeric(CType(cbbMarket.SelectedItem, ListItem).Value) Then
                    Return CType(CType(cbbMarket.SelectedItem, ListItem).Value, Int32)
                Else
                    Return Int32.MinValue
                End If
            Else
                Return Int32.MinValue
            End If
        End Get
    End Property

    Public ReadOnly Property InvestmentValue() As Double
        Get
            ' Empty or non-numeric text returns Double.MinValue as a "not given" marker. The
            ' default text "10000" returns 10000.0.
            If Not String.IsNullOrEmpty(txtInvestmentValue.Text) AndAlso IsNumeric(txtInvestmentValue.Text) Then
                Return CDbl(txtInvestmentValue.Text)
            Else
                Return Double.MinValue
            End If
        End Get
    End Property

#End Region

#Region " Events "

    ''' <summary>
    ''' Everything the caller configures must already be set when this fires, because Initialize
    ''' reads the fields only once, here.
    ''' </summary>
    Private Sub Wizard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Wizard.Load
        Initialize()
    End Sub

    ''' <summary>
    ''' DialogResult is set before Close so that the code that showed the dialog sees which button
    ''' ended it.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

#End Region

#Region " Implementation "

    Private Sub Initialize()

        ' The wizard and its Next button are switched on before the lists are built.
        Wizard.Enabled = True
        Wizard.NextEnabled = True

        ' Each box is emptied first, so running Initialize a second time rebuilds the lists
        ' instead of appending duplicate items.
        cbbInvestmentType.Items.Clear()

        cbbStrength.Items.Clear()
        cbbGrowth.Items.Clear()
        cbbValue.Items.Clear()

        cbbRisk.Items.Clear()

        cbbIndustry.Items.Clear()
        cbbTrend.Items.Clear()

        cbbCapitalization.Items.Clear()

        cbbPriceMin.Items.Clear()
        cbbPriceMax.Items.Clear()

        cbbMarket.Items.Clear()

        ' Investment Types
        If Not IsNothing(m_dtInvestmentTypes) Then

            For Each row As DataRow In m_dtInvestmentTypes.Rows
                ' Type and market lists come straight from the caller's tables and need "Name" and
                ' "ID" columns. No "Any" entry is added here, so an unselected type falls back to
                ' ServerDataInvestmentType.None in the property.
                cbbInvestmentType.Items.Add(New ListItem(row("Name"), row("ID")))
            Next

        End If

        ' Markets
        If Not IsNothing(m_dtMarkets) Then

            cbbMarket.Items.Clear()

            For Each row As DataRow In m_dtMarkets.Rows
                cbbMarket.Items.Add(New ListItem(row("Name"), row("ID")))
            Next

        End If

        ' In every fixed scale the display text and the stored number are paired by hand. Changing
        ' the order or the numbers changes what the matching enum getter returns. Setting
        ' SelectedIndex to 0 makes "Any" the starting choice.
        cbbStrength.Items.Add(New ListItem("Any", 0))
        cbbStrength.Items.Add(New ListItem("Very Strong", 1))
        cbbStrength.Items.Add(New ListItem("Strong", 2))
        cbbStrength.Items.Add(New ListItem("Above Average", 3))
        cbbStrength.Items.Add(New ListItem("Average", 4))
        cbbStrength.Items.Add(New ListItem("Below Average", 5))
        cbbStrength.Items.Add(New ListItem("Weak", 6))
        cbbStrength.Items.Add(New ListItem("Very Weak", 7))
        cbbStrength.SelectedIndex = 0

        cbbGrowth.Items.Add(New ListItem("Any", 0))
        cbbGrowth.Items.Add(New ListItem("Very High", 1))
        cbbGrowth.Items.Add(New ListItem("High", 2))
        cbbGrowth.Items.Add(New ListItem("Above Average", 3))
        cbbGrowth.Items.Add(New ListItem("Average", 4))
        cbbGrowth.Items.Add(New ListItem("Below Average", 5))
        cbbGrowth.Items.Add(New ListItem("Low", 6))
        cbbGrowth.Items.Add(New ListItem("Very Low", 7))
        cbbGrowth.SelectedIndex = 0

        cbbValue.Items.Add(New ListItem("Any", 0))
        cbbValue.Items.Add(New ListItem("Very Undervalued", 1))
        cbbValue.Items.Add(New ListItem("Undervalued", 2))
        cbbValue.Items.Add(New ListItem("Neutral", 3))
        cbbValue.Items.Add(New ListItem("Overvalued", 4))
        cbbValue.Items.Add(New ListItem("Very Overvalued", 5))
        cbbValue.SelectedIndex = 0

        cbbRisk.Items.Add(New ListItem("Any", 0))
        cbbRisk.Items.Add(New ListItem("Very Low", 1))
        cbbRisk.Items.Add(New ListItem("Low", 2))
        cbbRisk.Items.Add(New ListItem("Moderate", 3))
        cbbRisk.Items.Add(New ListItem("High", 4))
        cbbRisk.Items.Add(New ListItem("Very High", 5))
        cbbRisk.SelectedIndex = 0

        cbbIndustry.Items.Add(New ListItem("Any", 0))
        cbbIndustry.Items.Add(New ListItem("Very Strong", 1))
        cbbIndustry.Items.Add(New ListItem("Strong", 2))
        cbbIndustry.Items.Add(New ListItem("Above Average", 3))
        cbbIndustry.Items.Add(New ListItem("Average", 4))
        cbbIndustry.Items.Add(New ListItem("Below Average", 5))
        cbbIndustry.Items.Add(New ListItem("Weak", 6))
        cbbIndustry.Items.Add(New ListItem("Very Weak", 7))
        cbbIndustry.SelectedIndex = 0

        cbbTrend.Items.Add(New ListItem("Any", 0))
        cbbTrend.Items.Add(New ListItem("Very Oversold", 1))
        cbbTrend.Items.Add(New ListItem("Oversold", 2))
        cbbTrend.Items.Add(New ListItem("Neutral", 3))
        cbbTrend.Items.Add(New ListItem("Overbought", 4))
        cbbTrend.Items.Add(New ListItem("Very Overbought", 5))
        cbbTrend.SelectedIndex = 0

        cbbCapitalization.Items.Add(New ListItem("Any", 0))
        cbbCapitalization.Items.Add(New ListItem("Micro", 1))
        cbbCapitalization.Items.Add(New ListItem("Small", 2))
        cbbCapitalization.Items.Add(New ListItem("Mid", 3))
        cbbCapitalization.Items.Add(New ListItem("Large", 4))
        cbbCapitalization.SelectedIndex = 0

        ' Min Price
        cbbPriceMin.Items.Add(New ListItem("Any", 0))
        ' The minimum and maximum lists use the same twenty-one steps, from "Any" (0) up to
        ' 10,000. Nothing here checks that the chosen minimum is not above the chosen maximum.
        cbbPriceMin.Items.Add(New ListItem("1", 1))
        cbbPriceMin.Items.Add(New ListItem("5", 5))
        cbbPriceMin.Items.Add(New ListItem("10", 10))
        cbbPriceMin.Items.Add(New ListItem("15", 15))
        cbbPriceMin.Items.Add(New ListItem("20", 20))
        cbbPriceMin.Items.Add(New ListItem("25", 25))
        cbbPriceMin.Items.Add(New ListItem("50", 50))
        cbbPriceMin.Items.Add(New ListItem("75", 75))
        cbbPriceMin.Items.Add(New ListItem("100", 100))
        cbbPriceMin.Items.Add(New ListItem("150", 150))
        cbbPriceMin.Items.Add(New ListItem("200", 200))
        cbbPriceMin.Items.Add(New ListItem("250", 250))
        cbbPriceMin.Items.Add(New ListItem("500", 500))
        cbbPriceMin.Items.Add(New ListItem("750", 750))
        cbbPriceMin.Items.Add(New ListItem("1,000", 1000))
        cbbPriceMin.Items.Add(New ListItem("1,500", 1500))
        cbbPriceMin.Items.Add(New ListItem("2,000", 2000))
        cbbPriceMin.Items.Add(New ListItem("2,500", 2500))
        cbbPriceMin.Items.Add(New ListItem("5,000", 5000))
        cbbPriceMin.Items.Add(New ListItem("10,000", 10000))
        cbbPriceMin.SelectedIndex = 0

        ' Max Price
        cbbPriceMax.Items.Add(New ListItem("Any", 0))
        cbbPriceMax.Items.Add(New ListItem("1", 1))
        cbbPriceMax.Items.Add(New ListItem("5", 5))
        cbbPriceMax.Items.Add(New ListItem("10", 10))
        cbbPriceMax.Items.Add(New ListItem("15", 15))
        cbbPriceMax.Items.Add(New ListItem("20", 20))
        cbbPriceMax.Items.Add(New ListItem("25", 25))
        cbbPriceMax.Items.Add(New ListItem("50", 50))
        cbbPriceMax.Items.Add(New ListItem("75", 75))
        cbbPriceMax.Items.Add(New ListItem("100", 100))
        cbbPriceMax.Items.Add(New ListItem("150", 150))
        cbbPriceMax.Items.Add(New ListItem("200", 200))
        cbbPriceMax.Items.Add(New ListItem("250", 250))
        cbbPriceMax.Items.Add(New ListItem("500", 500))
        cbbPriceMax.Items.Add(New ListItem("750", 750))
        cbbPriceMax.Items.Add(New ListItem("1,000", 1000))
        cbbPriceMax.Items.Add(New ListItem("1,500", 1500))
        cbbPriceMax.Items.Add(New ListItem("2,000", 2000))
        cbbPriceMax.Items.Add(New ListItem("2,500", 2500))
        cbbPriceMax.Items.Add(New ListItem("5,000", 5000))
        cbbPriceMax.Items.Add(New ListItem("10,000", 10000))
        ' After the price lists are built, the two default names are looked up in the type and
        ' market boxes. A default type of "ETF" therefore selects the first entry whose text
        ' matches, if the caller's table has one.
        cbbPriceMax.SelectedIndex = 0

        ' Select default investment type (if there is one)
        cbbInvestmentType.SelectedIndex = cbbInvestmentType.FindString(m_sDefaultInvestmentType)

        ' Select default market (if there is one)
        cbbMarket.SelectedIndex = cbbMarket.FindString(m_sDefaultMarket)

        ' Setting Text in code does not go through the KeyPress filter below, so this default is
        ' accepted as written.
        txtInvestmentValue.Text = "10000"

    End Sub

    Private Sub txtInvestmentValue_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtInvestmentValue.KeyPress

        ' Only numeric characters and Backspace get through. A decimal point, minus sign or comma
        ' typed by the user is dropped, so keyboard entry gives whole, non-negative amounts.
        If Not Char.IsNumber(e.KeyChar) AndAlso Not e.KeyChar = ControlChars.Back Then
            e.Handled = True
        End If

    End Sub

    Private Sub cbbInvestmentType_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbbInvestmentType.SelectedValueChanged

    End Sub

    Private Sub Wizard_AfterSwitchPages(ByVal sender As Object, ByVal e As Wizard.AfterSwitchPagesEventArgs) Handles Wizard.AfterSwitchPages

        ' InvestmentType is read fresh on every page switch, so changing the type on an earlier
        ' page changes which later pages are skipped.
        If InvestmentType = ServerDataInvestmentType.Index OrElse InvestmentType = ServerDataInvestmentType.ETF Then
            ' Skipping follows the direction of travel. With an ETF, moving forward from page 5 to
            ' 6 calls Next() and lands on 7, while moving back from 10 to 9 calls Back() and lands
            ' on 8.
            If e.NewIndex = 6 OrElse e.NewIndex = 9 Then
                If e.OldIndex < e.NewIndex Then
                    Wizard.Next()
                Else
                    Wizard.Back()
                End If
            End If
        ElseIf InvestmentType = ServerDataInvestmentType.MutualFund Then
            ' For a mutual fund, pages 6 through 9 are all skipped. Each call moves only one page,
            ' so getting from 5 to 10 depends on each Next() raising this event again and being
            ' skipped in turn.
            If e.NewIndex = 6 OrElse e.NewIndex = 7 OrElse e.NewIndex = 8 OrElse e.NewIndex = 9 Then
                If e.OldIndex < e.NewIndex Then
                    Wizard.Next()
                Else
                    Wizard.Back()
                End If
            End If
        End If

    End Sub

#End Region

End Class
