' Holds a list of price bars for one security and computes technical indicators, gap levels,
' Fibonacci levels and candlestick patterns from it. Bars come in through Add and Insert, through
' a '|' and ',' separated text form (FromCSV, LoadFromCSV, ToCSV) or through a DataTable. All of
' them land in the one private list m_lData, which every calculation reads. The indicators take a
' start index and a window length, compare bar i with bar i + 1, and measure growth against the
' higher index, so they expect the newest bar first; a window that does not fit gives NaN instead
' of an exception. Several results build on others: RSI on average gain and loss, MACD on
' exponential averages, Bollinger bands on the moving average and deviation, and volume growth on
' accumulated relative volume.
Imports System.Data
Imports System.Globalization

Public Class StockData

#Region "Structures, Enumerations and Subclasses"

#Region "Enumerations"

    ''' <summary>
    ''' Kinds of security a Profile can describe; a new Profile's Type starts at None, the zero
    ''' value.
    ''' </summary>
    Public Enum InvestmentType
        None
        Stock
        ETF
        MutualFund
        Bond
        Currency
        Future
        ''' <summary>
        ''' The brackets let the Visual Basic keyword Option serve as a member name.
        ''' </summary>
        [Option]
        Index
    End Enum

    ''' <summary>
    ''' Holding horizon stored in Profile.PickType; a new Profile starts at None.
    ''' </summary>
    Public Enum PickType
        None
        LongTerm
        ShortTerm
        DayTrade
    End Enum

    ''' <summary>
    ''' Graded risk levels with None first, so the zero value of a field of this type means unset.
    ''' </summary>
    Public Enum RiskType
        None
        VeryLow
        Low
        Moderate
        High
        VeryHigh
    End Enum

    ''' <summary>
    ''' Direction stored in Profile.PickTradeType; the brackets let the keywords Long and Short
    ''' serve as member names.
    ''' </summary>
    Public Enum TradeType
        None
        [Long]
        [Short]
    End Enum

#End Region

#Region "Structures"

    ''' <summary>
    ''' One price bar. The calculations read Open, Low, High, Close and Volume; AdjClose is read
    ''' only by Add, which copies it into Close, and neither ToCSV nor ToDataTable writes it.
    ''' </summary>
    Public Structure Data

        ''' <summary>
        ''' The brackets let the keyword Date serve as a field name; an unset value is
        ''' DateTime.MinValue.
        ''' </summary>
        Dim [Date] As DateTime
        Dim Open As Double
        Dim Low As Double
        Dim High As Double
        Dim Close As Double
        Dim AdjClose As Double
        ''' <summary>
        ''' Held as Double, but FromDataTable reads it through CLng, so a volume loaded from a table
        ''' is rounded to a whole number.
        ''' </summary>
        Dim Volume As Double

    End Structure

    ''' <summary>
    ''' Flat record of descriptive, quote, fundamental, fund, bond, rating and trade fields for one
    ''' security. No method of StockData reads it; DataGroup only creates an empty one.
    ''' </summary>
    Public Structure Profile

        ' Miscellaneous
        Dim ID As Integer
        Dim Type As InvestmentType
        Dim TypeName As String
        Dim Symbol As String
        Dim Ticker As String
        Dim Name As String
        Dim Description As String
        Dim Info As String
        Dim Website As String
        Dim Market As String
        Dim Exchange As String
        Dim Industry As String
        Dim Sector As String
        Dim FundCategory As String
        Dim FundFamily As String
        Dim BondCategory As String

        ' Quote
        Dim LastTrade As DateTime
        Dim Price As Double
        Dim Open As Double
        Dim Low As Double
        Dim High As Double
        Dim Bid As Double
        Dim Ask As Double
        Dim PrevCls As Double
        Dim Volume As Double
        Dim Low52Wk As Double
        Dim High52Wk As Double
        Dim AvgVol As Double
        Dim MarketCap As Double

        ' Income Statement
        Dim Revenue As Double
        Dim GrossProfit As Double
        Dim EBITDA As Double
        Dim NetIncome As Double
        Dim ProfitMargin As Double
        Dim OperatingMargin As Double
        Dim RevenuePerShare As Double
        Dim EarningsPerShare As Double
        Dim RevenueGrowth As Double
        Dim EarningsGrowth As Double

        ' Balance Sheet
        Dim ReturnOnAssets As Double
        Dim ReturnOnEquity As Double
        Dim TotalCash As Double
        Dim TotalDebt As Double
        Dim DebtToEquity As Double
        Dim CurrentRatio As Double
        Dim OperatingCashFlow As Double
        Dim LeveredFreeCashFlow As Double
        Dim BookValue As Double

        ' Ownership/Short Selling
        Dim SharesOutstanding As Double
        Dim InsiderShares As Double
        Dim InstitutionalShares As Double
        Dim ShortShares As Double
        Dim ShortShares1M As Double
        Dim Beta As Double

        ' Earnings/Dividends
        Dim FiscalYearEnd As String
        Dim Dividend As Double
        Dim DividendYield As Double
        Dim DividendDate As DateTime
        Dim ExDividendDate As DateTime
        Dim LastQuarter As DateTime
        Dim LastSplitFactor As String
        Dim LastSplitDate As DateTime
        Dim PriceToEarnings As Double
        Dim PriceToSales As Double
        Dim PriceToBook As Double
        Dim EarningsDate As DateTime
        Dim EarningsEstimate As Double
        Dim EarningsEstimateNextQtr As Double
        Dim EarningsEstimate1Yr As Double
        Dim EarningsEstimateNextYr As Double
        Dim EarningsBeats As Double
        Dim EarningsMisses As Double

        ' ETF/Mutual Funds
        Dim NetAssets As Double
        Dim YTDReturn As Double
        Dim Return1Mo As Double
        Dim Return3Mo As Double
        Dim Return1Yr As Double
        Dim Return3Yr As Double
        Dim Return5Yr As Double
        Dim Return10Yr As Double
        Dim NumberOfYearsUp As Double
        Dim NumberOfYearsDown As Double
        Dim BestReturn1Yr As Double
        Dim WorstReturn1Yr As Double
        Dim BestReturn3Yr As Double
        Dim WorstReturn3Yr As Double
        Dim BullMarketReturn As Double
        Dim BearMarketReturn As Double
        Dim CashRatio As Double
        Dim StockRatio As Double
        Dim BondRatio As Double
        Dim OtherRatio As Double

        ' Bonds
        Dim CouponRate As Double
        Dim Yield As Double
        Dim YTM As Double
        Dim PaymentFrequency As String
        Dim Callable As Boolean
        Dim Insured As Boolean
        Dim BondRating As String
        Dim MaturityDate As DateTime
        Dim CouponDate As DateTime

        ' Profile Fields
        Dim Growth1Wk As Double
        Dim Growth2Wk As Double
        Dim Growth1Mo As Double
        Dim Growth3Mo As Double
        Dim Growth6Mo As Double
        Dim Growth1Yr As Double
        Dim Volume1Wk As Double
        Dim Volume2Wk As Double
        Dim Volume1Mo As Double
        Dim Volume3Mo As Double
        Dim Volume6Mo As Double
        Dim Volume1Yr As Double
        Dim Volatility As Double
        Dim Insiders1Wk As Double
        Dim Insiders2Wk As Double
        Dim Insiders1Mo As Double
        Dim Insiders3Mo As Double
        Dim Insiders6Mo As Double
        Dim Insiders1Yr As Double
        Dim Valuation As Double
        Dim ValuationRatio As Double
        Dim ShortRatio As Double
        Dim ProjPrice1Mo As Double
        Dim ProjPrice1Yr As Double
        Dim IndustryGrowth1Mo As Double
        Dim IndustryGrowth1Yr As Double
        Dim IndustryEarningsEstimate As Double
        Dim IndustryEarningsEstimateNextQtr As Double
        Dim IndustryEarningsEstimate1Yr As Double
        Dim IndustryEarningsEstimateNextYr As Double
        Dim IndustryRank As Double
        Dim OverallRating As Double
        Dim FinancialRating As Double
        Dim GrowthRating As Double
        Dim RiskRating As Double
        Dim ShortRiskRating As Double
        Dim TrendRating As Double
        Dim ValueRating As Double

        ' Picks/Trades
        Dim TradeType As String
        Dim EntryDate As String
        Dim ExitDate As String
        Dim Shares As Long
        Dim StopLoss As Double
        Dim ProjPrice As Double
        Dim ProjReturn As Double
        Dim ProjProfit As Double
        Dim PickType As PickType
        Dim PickTradeType As TradeType
        Dim InvestmentValue As Double

    End Structure

    ''' <summary>
    ''' Result of GetBollingerBands; all three fields are NaN when the average or the deviation
    ''' cannot be computed.
    ''' </summary>
    Public Structure BollingerBandData

        Dim High As Double
        Dim Low As Double
        Dim Middle As Double

    End Structure

    ''' <summary>
    ''' Groups risk figures into one value; no method in this class fills it.
    ''' </summary>
    Public Structure MarketRisk

        Dim Overall As Double
        Dim Today As Double
        Dim Tomorrow As Double
        Dim NextWeek As Double
        Dim NextMonth As Double
        Dim LastWeek As Double
        Dim LastMonth As Double
        Dim Probability As Double
        Dim Volatility As Double

    End Structure

#End Region

#Region "Classes"

    ''' <summary>
    ''' Pairs a security profile with its chart bars so both travel together; GetStockData turns the
    ''' bars into a StockData.
    ''' </summary>
    Public Class DataGroup
        Public ProfileData As Profile
        Public ChartData As List(Of Data)

        Public Sub New()
            ProfileData = New Profile
            ' ChartData starts as Nothing rather than an empty list, and GetStockData treats
            ' Nothing as having no bars.
            ChartData = Nothing
        End Sub

        Public Function GetStockData() As StockData

            ' Each bar goes through Add, so bars with a zero or negative open, low, high or close
            ' are dropped, and a positive AdjClose that differs from Close replaces it.
            Dim myStockData As New StockData
            If Not IsNothing(ChartData) Then
                For Each d As Data In ChartData
                    If Not IsNothing(d) Then
                        myStockData.Add(d)
                    End If
                Next
            End If
            Return myStockData

        End Function

    End Class

#End Region

#End Region

#Region "Members"

    ''' <summary>
    ''' The one bar list that all methods read and write. DataList's setter replaces it outright, so
    ''' after a set the StockData works on the caller's own list object.
    ''' </summary>
    Private m_lData As New List(Of Data)

#End Region

#Region "Properties"

    ''' <summary>
    ''' Gets and sets the live list, not a copy, so changes made through it show up in every later
    ''' calculation.
    ''' </summary>
    Public Property DataList() As List(Of Data)
        Get
            Return m_lData
        End Get
        Set(ByVal Value As List(Of Data))
            m_lData = Value
        End Set
    End Property

    ''' <summary>
    ''' Data is a structure, so the getter returns a copy; change a bar by setting a whole value. An
    ''' index outside 0 to Count - 1 makes the getter return an empty Data (zeros and
    ''' DateTime.MinValue) and makes the setter do nothing.
    ''' </summary>
    Public Property DataItem(Optional ByVal nIndex As Integer = 0) As Data
        Get

            If nIndex >= 0 AndAlso nIndex < m_lData.Count Then
                Return m_lData(nIndex)
            End If

        End Get
        Set(ByVal Value As Data)

            If nIndex >= 0 AndAlso nIndex < m_lData.Count Then
                m_lData(nIndex) = Value
            End If

        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Adds a bar only when its open, low, high and close are all above zero. With
    ''' bCheckForExisting set, a bar whose calendar day is already in the list is skipped, found by
    ''' a linear search, so each checked Add costs time in proportion to Count.
    ''' </summary>
    Public Sub Add(ByVal oData As Data, Optional ByVal bCheckForExisting As Boolean = False)

        If (oData.Close > 0) And (oData.Open > 0) And (oData.Low > 0) And (oData.High > 0) Then ' Make sure there is data
            Dim bOkToAdd As Boolean = True
            If bCheckForExisting Then
                Dim idx As Integer = GetDataIndex(oData)
                If idx >= 0 Then bOkToAdd = False
            End If
            If bOkToAdd Then
                ' Example: Close 50 with AdjClose 25 stores Close 25, while Open, Low and High
                ' stay as given. A zero AdjClose leaves Close alone.
                If oData.Close <> oData.AdjClose AndAlso oData.AdjClose > 0 Then
                    oData.Close = oData.AdjClose
                End If
                ' Appends at the end. Nothing sorts the list, so the order in which callers add
                ' bars is the order the indicators see.
                m_lData.Add(oData)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds a bar from separate values and hands it to the first Add. The date goes through
    ''' GetDate, so text that is not a date becomes DateTime.MinValue; AdjClose stays 0, so Close is
    ''' kept as given.
    ''' </summary>
    Public Sub Add(ByVal oDate As Object, ByVal nOpen As Double, ByVal nHigh As Double, ByVal nLow As Double, ByVal nClose As Double, ByVal nVolume As Double, Optional ByVal bCheckForExisting As Boolean = False)

        Dim oData As New Data
        oData.Date = GetDate(CStr(oDate))
        oData.Open = nOpen
        oData.High = nHigh
        oData.Low = nLow
        oData.Close = nClose
        oData.Volume = nVolume
        Add(oData, bCheckForExisting)

    End Sub

    ''' <summary>
    ''' Uses the same price filter and duplicate check as Add, but also needs nIndex below Count. It
    ''' therefore cannot append at the end, inserts nothing into an empty list, and does not apply
    ''' AdjClose.
    ''' </summary>
    Public Sub Insert(ByVal nIndex As Integer, ByVal oData As Data, Optional ByVal bCheckForExisting As Boolean = False)

        If (oData.Close > 0) And (oData.Open > 0) And (oData.Low > 0) And (oData.High > 0) And (nIndex < m_lData.Count) Then ' Make sure there is data
            Dim bOkToInsert As Boolean = True
            If bCheckForExisting Then
                Dim idx As Integer = GetDataIndex(oData)
                If idx >= 0 Then bOkToInsert = False
            End If
            If bOkToInsert Then
                m_lData.Insert(nIndex, oData)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the bar the same way as the second Add overload and leaves the checks to Insert.
    ''' </summary>
    Public Sub Insert(ByVal nIndex As Integer, ByVal oDate As Object, ByVal nOpen As Double, ByVal nHigh As Double, ByVal nLow As Double, ByVal nClose As Double, ByVal nVolume As Double, Optional ByVal bCheckForExisting As Boolean = False)

        Dim oData As New Data
        oData.Date = GetDate(CStr(oDate))
        oData.Open = nOpen
        oData.High = nHigh
        oData.Low = nLow
        oData.Close = nClose
        oData.Volume = nVolume
        Insert(nIndex, oData, bCheckForExisting)

    End Sub

    ''' <summary>
    ''' Removes nCount bars from nIndex only when the whole range fits. Example: with 5 bars,
    ''' Remove(3, 2) removes bars 3 and 4, while Remove(4, 2) does nothing.
    ''' </summary>
    Public Sub Remove(ByVal nIndex As Integer, Optional ByVal nCount As Integer = 1)

        If nIndex >= 0 AndAlso nIndex <= m_lData.Count - nCount Then m_lData.RemoveRange(nIndex, nCount)

    End Sub

    Public Sub RemoveFirst()

        ' On an empty list, the range check in Remove rejects this and nothing happens.
        Remove(0, 1)

    End Sub

    Public Sub RemoveLast()

        ' On an empty list this asks for index -1, which the range check in Remove rejects.
        Remove(m_lData.Count - 1, 1)

    End Sub

    Public Sub Clear()

        m_lData.Clear()

    End Sub

    Public Function Count() As Integer

        Return m_lData.Count

    End Function

    ''' <summary>
    ''' Replaces the list with the parsed bars and reports whether any were read. Parsed bars skip
    ''' Add's price filter and AdjClose step. Clear empties the old list object first, so a list
    ''' obtained earlier through DataList is emptied but no longer used.
    ''' </summary>
    Public Function LoadFromCSV(ByVal sData As String) As Boolean
        m_lData.Clear()
        m_lData = FromCSV(sData)
        Return m_lData.Count > 0
    End Function

    ''' <summary>
    ''' Same as LoadFromCSV but reads through FromDataTable; a table without exactly six columns
    ''' leaves the list empty and returns False.
    ''' </summary>
    Public Function LoadFromDataTable(ByVal dt As DataTable) As Boolean
        m_lData.Clear()
        m_lData = FromDataTable(dt)
        Return m_lData.Count > 0
    End Function

    ''' <summary>
    ''' Writes each bar as date,open,low,high,close,volume followed by '|', the field order FromCSV
    ''' reads back. Prices are rounded to two decimals, so 12.3456 returns as 12.35 after a round
    ''' trip.
    ''' </summary>
    Public Function ToCSV() As String

        Dim sData As String = ""
        For Each d As Data In m_lData
            sData &= FormatDate(d.Date) & ","
            sData &= d.Open.ToString("0.00", CultureInfo.InvariantCulture) & ","
            sData &= d.Low.ToString("0.00", CultureInfo.InvariantCulture) & ","
            sData &= d.High.ToString("0.00", CultureInfo.InvariantCulture) & ","
            sData &= d.Close.ToString("0.00", CultureInfo.InvariantCulture) & ","
            sData &= d.Volume.ToString("0") & "|"
        Next
        Return sData

    End Function

    ''' <summary>
    ''' Splits the text into records on '|' and each record into fields on ','. Example: a record of
    ''' the form date,10.00,9.50,10.50,10.20,1000 gives Open 10, Low 9.5, High 10.5, Close 10.2 and
    ''' Volume 1000. Empty or null input gives an empty list.
    ''' </summary>
    Public Function FromCSV(ByVal sData As String) As List(Of Data)

        Dim myData As New List(Of Data)
        If Not String.IsNullOrEmpty(sData) Then
            Dim data1() As String = sData.Split(New Char() {ChrW(124)})
            Dim data2() As String
            Dim d As Data
            For Each s As String In data1
                data2 = s.Split(New Char() {ChrW(44)})
                ' Only records with exactly six fields are read, which skips the empty record
                ' after the trailing "|". A non-numeric field makes the parse throw.
                If data2.Length = 6 Then
                    d = New Data
                    ' The MM/dd/yyyy form that ToCSV writes is tried first; any other form falls
                    ' back to GetDate, which uses the current culture and gives DateTime.MinValue
                    ' when the text is not a date.
                    If Not DateTime.TryParseExact(data2(0), "MM/dd/yyyy", CultureInfo.InvariantCulture, DateTimeStyles.None, d.Date) Then d.Date = GetDate(data2(0))
                    d.Open = Double.Parse(data2(1), CultureInfo.InvariantCulture)
                    d.Low = Double.Parse(data2(2), CultureInfo.InvariantCulture)
                    d.High = Double.Parse(data2(3), CultureInfo.InvariantCulture)
                    d.Close = Double.Parse(data2(4), CultureInfo.InvariantCulture)
                    ' Volume goes through CDbl, which follows the current culture, unlike the
                    ' price fields, which are parsed with the invariant culture.
                    d.Volume = CDbl(data2(5))
                    myData.Add(d)
                End If
            Next
        End If
        Return myData

    End Function

    ''' <summary>
    ''' Builds a six-column table in the order Date, Open, Low, High, Close, Volume, the order in
    ''' which FromDataTable reads by position. The columns are added without a type, so they are
    ''' string columns, and the unformatted branch stores each value converted to text.
    ''' </summary>
    Public Function ToDataTable(Optional ByVal bIsFormatted As Boolean = True) As DataTable

        Dim dt As New DataTable
        dt.Columns.Add("Date")
        dt.Columns.Add("Open")
        dt.Columns.Add("Low")
        dt.Columns.Add("High")
        dt.Columns.Add("Close")
        dt.Columns.Add("Volume")
        Dim dr As DataRow
        For Each d As Data In m_lData
            dr = dt.NewRow
            ' Formatted values use the current culture with group separators; for example, 1234.5
            ' becomes "1,234.50" and a volume of 1500000 becomes "1,500,000".
            If bIsFormatted Then
                dr("Date") = FormatDate(d.Date)
                dr("Open") = d.Open.ToString("#,0.00")
                dr("Low") = d.Low.ToString("#,0.00")
                dr("High") = d.High.ToString("#,0.00")
                dr("Close") = d.Close.ToString("#,0.00")
                dr("Volume") = d.Volume.ToString("#,0")
            Else
                dr("Date") = d.Date
                dr("Open") = d.Open
                dr("Low") = d.Low
                dr("High") = d.High
                dr("Close") = d.Close
                dr("Volume") = d.Volume
            End If
            dt.Rows.Add(dr)
        Next
        Return dt

    End Function

    ''' <summary>
    ''' Reads columns by position, not by name, and only when the table has exactly six columns;
    ''' otherwise it returns an empty list. Each cell goes through CDate, CDbl or CLng, so an empty
    ''' or non-numeric cell throws.
    ''' </summary>
    Public Function FromDataTable(ByVal dt As DataTable) As List(Of Data)

        Dim myData As New List(Of Data)
        If Not IsNothing(dt) AndAlso dt.Columns.Count = 6 Then
            Dim d As Data
            For Each r As Object In dt.Rows
                d = New Data
                d.Date = CDate(r(0))
                d.Open = CDbl(r(1))
                d.Low = CDbl(r(2))
                d.High = CDbl(r(3))
                d.Close = CDbl(r(4))
                d.Volume = CLng(r(5))
                myData.Add(d)
            Next
        End If
        Return myData

    End Function

    ''' <summary>
    ''' With an empty list, the parsed bars become the list and False is returned. Otherwise True is
    ''' returned when at least one incoming bar matched a stored day.
    ''' </summary>
    Public Function MergeData(ByVal sData As String) As Boolean

        Dim bIsMerged As Boolean = False
        Dim myData As List(Of Data) = FromCSV(sData)
        If m_lData.Count > 0 Then

            Dim bIsFound As Boolean = False
            Dim idx As Integer = 0
            Dim idx2 As Integer
            ' Every incoming bar whose day already exists is used. Its values are added to
            ' the stored bar. Incoming bars for new days are not added.
            For i As Integer = idx To myData.Count - 1
                ' GetDataIndex matches on the calendar day only, so the Date test below passes
                ' only when the times of day also agree.
                idx2 = GetDataIndex(myData(i))
                If idx2 >= 0 Then
                    If myData(i).Date = m_lData(idx2).Date Then
                        ' The sums pair with AverageData: stored and incoming closes of 10 and 12
                        ' become 22 here, and AverageData(2) then gives 11.
                        Dim d As New Data
                        d.Date = m_lData(idx2).Date
                        d.Open = m_lData(idx2).Open + myData(i).Open
                        d.Low = m_lData(idx2).Low + myData(i).Low
                        d.High = m_lData(idx2).High + myData(i).High
                        d.Close = m_lData(idx2).Close + myData(i).Close
                        d.Volume = m_lData(idx2).Volume + myData(i).Volume
                        m_lData(idx2) = d
                        bIsFound = True
                        idx = i
                    End If
                End If
            Next
            bIsMerged = bIsFound

        Else

            m_lData = myData

        End If
        Return bIsMerged

    End Function

    ''' <summary>
    ''' Divides every price and the volume of each bar by nNum in place and keeps the date. Nothing
    ''' happens when the list is empty or nNum is zero or negative.
    ''' </summary>
    Public Sub AverageData(ByVal nNum As Integer)

        If m_lData.Count > 0 And nNum > 0 Then
            For i As Integer = 0 To m_lData.Count - 1
                Dim d As New Data
                d.Date = m_lData(i).Date
                d.Open = m_lData(i).Open / nNum
                d.Low = m_lData(i).Low / nNum
                d.High = m_lData(i).High / nNum
                d.Close = m_lData(i).Close / nNum
                d.Volume = m_lData(i).Volume / nNum
                m_lData(i) = d
            Next
        End If

    End Sub

    ''' <summary>
    ''' Parses with IsDate and CDate under the current culture and drops the time by going through
    ''' the short date string, so a value at 3:45 PM comes back as midnight of the same day. Input
    ''' that is not a date gives DateTime.MinValue.
    ''' </summary>
    Public Function GetDate(ByVal sDate As String) As DateTime

        Dim myDate As DateTime = Nothing
        If IsDate(sDate) Then myDate = CDate(CDate(sDate).ToShortDateString)
        Return myDate

    End Function

    ''' <summary>
    ''' Accepts a DateTime or any text IsDate accepts; this is the form ToCSV and the formatted
    ''' ToDataTable write.
    ''' </summary>
    Public Function FormatDate(ByVal oDate As Object) As String

        Dim sDate As String = ""
        ' The invariant culture keeps "/" as the separator and the month first. Input that
        ' is not a date gives an empty string.
        If IsDate(oDate) Then sDate = CDate(oDate).ToString("MM/dd/yyyy", CultureInfo.InvariantCulture)
        Return sDate

    End Function

    ''' <summary>
    ''' Returns the first index whose calendar day is on or before dtDate, or -1 when there is none
    ''' or the list is empty. With days 5, 4 and 2 stored in that order, a request for day 3 gives
    ''' index 2.
    ''' </summary>
    Public Function GetDateIndex(ByVal dtDate As DateTime) As Integer

        Dim nIdx As Integer = -1
        If Not IsNothing(m_lData) AndAlso m_lData.Count > 0 Then
            For i As Integer = 0 To m_lData.Count - 1
                ' Both sides go through text and GetDate, so only the calendar day counts and any
                ' time of day is ignored.
                If GetDate(CStr(m_lData(i).Date)) <= GetDate(CStr(dtDate)) Then
                    nIdx = i
                    Exit For
                End If
            Next
        End If
        Return nIdx

    End Function

    ''' <summary>
    ''' Linear search for the first bar on the same calendar day as oData, used by the duplicate
    ''' checks in Add and Insert and by MergeData; returns -1 when there is none.
    ''' </summary>
    Private Function GetDataIndex(ByVal oData As Data) As Integer

        Dim nIdx As Integer = -1
        If Not IsNothing(oData) AndAlso Not IsNothing(m_lData) AndAlso m_lData.Count > 0 Then
            For i As Integer = 0 To m_lData.Count - 1
                If GetDate(CStr(m_lData(i).Date)) = GetDate(CStr(oData.Date)) Then
                    nIdx = i
                    Exit For
                End If
            Next
        End If
        Return nIdx

    End Function

#Region "Functions"

    ''' <summary>
    ''' Averages d readings of %K, each taken over a k-bar window. Returns NaN unless nStart + k + d
    ''' fits within Count, d is positive and nStart is not negative.
    ''' </summary>
    Public Function GetFastStochastic(ByVal nStart As Integer, ByVal k As Integer, ByVal d As Integer) As Double

        Dim n As Double = 0
        If (nStart + k + d) <= m_lData.Count And d > 0 And nStart >= 0 Then
            Dim low As Double = Double.MaxValue
            Dim high As Double = Double.MinValue
            Dim K_ As Double = 0
            For i As Integer = nStart To (nStart + d - 1)
                Dim curClos As Double = 0
                low = Double.MaxValue
                high = Double.MinValue
                K_ = 0
                ' The window covers k bars starting at bar i.
                ' With nStart 0, k 14 and d 3 the windows are bars 0-13, 1-14 and 2-15.
                For j As Integer = i To (i + k - 1)
                    Dim dItem As Data = m_lData(j)
                    ' The first bar of the window, bar i, supplies the close that %K measures; a
                    ' zero close there lets the next bar's close stand in.
                    If curClos = 0 Then curClos = dItem.Close
                    If dItem.Low < low Then low = dItem.Low
                    If dItem.High > high Then high = dItem.High
                Next
                ' Example: low 90, high 110 and close 105 give (105 - 90) / 20 * 100 = 75. When
                ' high equals low and the close equals them, 0 / 0 gives NaN, which passes the
                ' clamp and makes the result NaN.
                K_ = ((curClos - low) / (high - low)) * 100
                ' Clamping keeps each %K within 0 to 100 even when the close lies outside the
                ' window's low-high range.
                If K_ > 100 Then
                    K_ = 100
                ElseIf K_ < 0 Then
                    K_ = 0
                End If
                n += K_
            Next
            ' Example: readings of 75, 60 and 90 with d = 3 average to 75.
            n = n / d
        Else
            n = Double.NaN
        End If
        Return n

    End Function

    ''' <summary>
    ''' Averages n fast stochastic values that start at nStart, nStart + 1 and so on. The check here
    ''' leaves out d, and any inner window that runs past the end makes GetFastStochastic return
    ''' NaN, which turns the whole average into NaN.
    ''' </summary>
    Public Function GetSlowStochastic(ByVal nStart As Integer, ByVal k As Integer, ByVal d As Integer, ByVal n As Integer) As Double

        Dim nDouble As Double = 0
        If (nStart + k + n) <= m_lData.Count And n > 0 And nStart >= 0 Then
            For i As Integer = nStart To (nStart + n - 1)
                nDouble += GetFastStochastic(i, k, d)
            Next
            If n > 0 Then nDouble = nDouble / n
        Else
            nDouble = Double.NaN
        End If
        Return nDouble

    End Function

    ''' <summary>
    ''' RSI is 100 - 100 / (1 + avgGain / avgLoss); average gain 2 and average loss 1 give 100 - 100
    ''' / 3 = 66.67. Both averages need one bar beyond the window and are NaN when no change of
    ''' their kind occurs, so a window with only rises gives NaN rather than 100.
    ''' </summary>
    Public Function GetFastRSI(ByVal nStart As Integer, ByVal nPeriod As Integer) As Double

        Dim n As Double = 0
        If (nStart + nPeriod) <= m_lData.Count And nPeriod > 0 And nStart >= 0 Then
            Dim avgGain As Double = GetAverageGain(nStart, nPeriod)
            Dim avgLoss As Double = GetAverageLoss(nStart, nPeriod)
            n = 100 - (100 / (1 + (avgGain / avgLoss)))
        Else
            n = Double.NaN
        End If
        Return n

    End Function

    ''' <summary>
    ''' Mean of nSmoothing fast RSI values that start at consecutive bars; one NaN among them makes
    ''' the result NaN.
    ''' </summary>
    Public Function GetSlowRSI(ByVal nStart As Integer, ByVal nPeriod As Integer, ByVal nSmoothing As Integer) As Double

        Dim n As Double = 0
        If (nStart + nPeriod + nSmoothing) <= m_lData.Count And nPeriod > 0 And nSmoothing > 0 And nStart >= 0 Then
            For i As Integer = nStart To (nStart + nSmoothing - 1)
                n += GetFastRSI(i, nPeriod)
            Next
            n = n / nSmoothing
        Else
            n = Double.NaN
        End If
        Return n

    End Function

    ''' <summary>
    ''' Averages, over n starting bars, the difference between the k-period and d-period exponential
    ''' averages of closes. With n = 1 this is the MACD line at nStart, and a larger n gives the
    ''' plain average that GetMACDHistogram uses as a signal. Each exponential average needs 2 *
    ''' period + 1 bars from its start, or it is NaN and so is the result.
    ''' </summary>
    Public Function GetMACD(ByVal nStart As Integer, ByVal k As Integer, ByVal d As Integer, ByVal n As Integer) As Double

        Dim nMrktCap As Double = 0
        If (nStart + n) <= m_lData.Count And n > 0 And nStart >= 0 Then
            For i As Integer = nStart To (nStart + n - 1)
                Dim fema As Double = GetExponentialMovingAverage(i, k) 'EMA(C, k)
                Dim sema As Double = GetExponentialMovingAverage(i, d) 'EMA(C, d)
                nMrktCap += fema - sema
            Next
            nMrktCap = nMrktCap / n
        Else
            nMrktCap = Double.NaN
        End If
        Return nMrktCap

    End Function

    ''' <summary>
    ''' MACD at nStart minus its n-bar average, so a MACD of 0.8 and a signal of 0.5 give 0.3. The
    ''' result is NaN when either side is NaN.
    ''' </summary>
    Public Function GetMACDHistogram(ByVal nStart As Integer, ByVal k As Integer, ByVal d As Integer, ByVal n As Integer) As Double

        Dim macd As Double = GetMACD(nStart, k, d, 1)
        Dim sigLine As Double = GetMACD(nStart, k, d, n)
        If Not Double.IsNaN(macd) And Not Double.IsNaN(sigLine) Then
            Return macd - sigLine
        End If
        Return Double.NaN

    End Function

    ''' <summary>
    ''' Williams %R compares the first bar's close with the window's highest high and lowest low,
    ''' scaled from 0 down to -100. Example: high 110, low 90 and close 105 give (110 - 105) / 20 *
    ''' -100 = -25. The result is NaN when the window does not fit or when the close, low or high is
    ''' not positive.
    ''' </summary>
    Public Function GetWilliamsR(ByVal nStart As Integer, ByVal nPeriod As Integer) As Double

        Dim nIncome As Double = 0
        If (nStart + nPeriod) <= m_lData.Count And nPeriod > 0 And nStart >= 0 Then
            Dim curClos As Double = 0
            Dim high As Double = Double.MinValue
            Dim low As Double = Double.MaxValue
            For i As Integer = nStart To (nStart + nPeriod - 1)
                Dim dItem As Data = m_lData(i)
                If curClos = 0 Then curClos = dItem.Close
                If dItem.Low < low Then low = dItem.Low
                If dItem.High > high Then high = dItem.High
            Next
            If curClos > 0 And low > 0 And high > 0 Then
                nIncome = ((high - curClos) / (high - low)) * -100
            Else
                nIncome = Double.NaN
            End If
        Else
            nIncome = Double.NaN
        End If
        Return nIncome

    End Function

    ''' <summary>
    ''' The middle band is the nPeriod average of closes, and the outer bands sit one GetDeviation
    ''' above and below it. GetDeviation needs nStart + 2 * nPeriod bars, more than the average
    ''' does, so a window that fits for the average can still give all-NaN bands.
    ''' </summary>
    Public Function GetBollingerBands(ByVal nStart As Integer, ByVal nPeriod As Integer) As BollingerBandData

        Dim Bands As New BollingerBandData
        Bands.High = Double.NaN
        Bands.Middle = Double.NaN
        Bands.Low = Double.NaN
        Dim AvgClose As Double = GetMovingAverage(nStart, nPeriod)
        Dim Dev As Double = Double.NaN
        If Not Double.IsNaN(AvgClose) Then
            Dev = GetDeviation(nStart, nPeriod)
            If Not Double.IsNaN(Dev) Then
                Bands.High = AvgClose + Dev
                Bands.Middle = AvgClose
                Bands.Low = AvgClose - Dev
            End If
        End If
        Return Bands

    End Function

    ''' <summary>
    ''' Plain mean of the closes of bars nStart through nStart + nPeriod - 1, so closes 10, 11 and
    ''' 12 give 11. The result is NaN when the window runs past the end, nPeriod is not positive or
    ''' nStart is negative.
    ''' </summary>
    Public Function GetMovingAverage(ByVal nStart As Integer, ByVal nPeriod As Integer) As Double

        Dim nAvg As Double = 0
        If (nStart + nPeriod) <= m_lData.Count And nPeriod > 0 And nStart >= 0 Then
            Dim c As Integer = 0
            For i As Integer = nStart To (nStart + nPeriod - 1)
                Dim dItem As Data = m_lData(i)
                nAvg += dItem.Close
                c += 1
            Next
            If c > 0 Then nAvg = nAvg / c
        Else
            nAvg = Double.NaN
        End If
        Return nAvg

    End Function

    ''' <summary>
    ''' Same window and rules as GetMovingAverage, averaging Volume instead of Close.
    ''' </summary>
    Public Function GetAverageVolume(ByVal nStart As Integer, ByVal nPeriod As Integer) As Double

        Dim nAvg As Double = 0
        If (nStart + nPeriod) <= m_lData.Count And nPeriod > 0 And nStart >= 0 Then
            Dim c As Integer = 0
            For i As Integer = nStart To (nStart + nPeriod - 1)
                Dim dItem As Data = m_lData(i)
                nAvg += dItem.Volume
                c += 1
            Next
            If c > 0 Then nAvg = nAvg / c
        Else
            nAvg = Double.NaN
        End If
        Return nAvg

    End Function

    ''' <summary>
    ''' Seeds with the plain average of the nPeriod bars after bar nStart + nPeriod, then walks back
    ''' to nStart and blends in each close with weight c = 2 / (nPeriod + 1). Example: nPeriod 3
    ''' gives c = 0.5, and a seed of 10 with closes 12 and then 14 gives 11 and then 12.5.
    ''' </summary>
    Public Function GetExponentialMovingAverage(ByVal nStart As Integer, ByVal nPeriod As Integer) As Double

        Dim nEMA As Double = 0
        Dim c As Double = 2 / (nPeriod + 1.0)
        Dim nLastIdx As Integer = nStart + nPeriod
        ' The walk covers nPeriod + 1 bars and the seed another nPeriod, so nStart + 2 * nPeriod +
        ' 1 bars must exist; a short seed window makes GetMovingAverage return NaN, and the result
        ' is then NaN too.
        If nLastIdx < m_lData.Count And nPeriod > 0 And nStart >= 0 Then
            Dim prevEma As Double = -1
            For i As Integer = nLastIdx To nStart Step -1
                Dim dItem As Data = m_lData(i)
                ' The seed is taken once, at the first step of the walk, so the starting value of
                ' -1 never enters the blend.
                If i = nLastIdx Then prevEma = GetMovingAverage(i + 1, nPeriod)
                nEMA = (dItem.Close * c) + (prevEma * (1 - c))
                prevEma = nEMA
            Next
        Else
            nEMA = Double.NaN
        End If
        Return nEMA

    End Function

    ''' <summary>
    ''' Fractional change of the close at nStart against the close nPeriod bars further along; 110
    ''' against 100 gives 0.1. The result is NaN when nStart + nPeriod is not inside the list or
    ''' nStart is negative, and a zero close at the far bar gives infinity or NaN.
    ''' </summary>
    Public Function GetGrowth(ByVal nStart As Integer, ByVal nPeriod As Integer) As Double

        Dim nYoY As Double = 0
        If (nStart + nPeriod) < m_lData.Count And nStart >= 0 Then
            Dim dItem As Data = m_lData(nStart)
            Dim dataYoY As Data = m_lData(nStart + nPeriod)
            nYoY = (dItem.Close - dataYoY.Close) / dataYoY.Close
        Else
            nYoY = Double.NaN
        End If
        Return nYoY

    End Function

    ''' <summary>
    ''' Divides the average move over nPeriod by bar 0's close and multiplies by nPeriod, using bar
    ''' 0 whatever nStart is. Example: move 0.5, close 50 and nPeriod 20 give 0.5 / 50 * 20 = 0.2.
    ''' The result is NaN for an empty list, a bar 0 close that is not positive, or a NaN average
    ''' move.
    ''' </summary>
    Public Function GetGrowthProjection(ByVal nStart As Integer, ByVal nPeriod As Integer) As Double

        Dim nGP As Double = 0
        If m_lData.Count > 0 Then
            ' nPeriod is capped one below the number of bars, since the averages read one bar
            ' past the window.
            If nPeriod >= m_lData.Count Then nPeriod = m_lData.Count - 1
            Dim valueYesterday As Double = m_lData(0).Close
            Dim avgMove As Double = GetAverageMove(nStart, nPeriod)
            If valueYesterday > 0 And Not Double.IsNaN(avgMove) And Not Double.IsNaN(nPeriod) Then
                nGP = (avgMove / valueYesterday) * nPeriod
            Else
                nGP = Double.NaN
            End If
        Else
            nGP = Double.NaN
        End If
        Return nGP

    End Function

    ''' <summary>
    ''' Sums Close(i) - Close(i + 1) for each bar i in the window that closed higher, then divides
    ''' by the number of such bars, not by nPeriod. Changes of +2, -1 and +4 give (2 + 4) / 2 = 3.
    ''' Bar nStart + nPeriod must exist, and the result is NaN when no bar rose.
    ''' </summary>
    Public Function GetAverageGain(ByVal nStart As Integer, ByVal nPeriod As Integer) As Double

        Dim avgGain As Double = 0
        If (nStart + nPeriod) < m_lData.Count And nStart >= 0 Then
            Dim c As Integer = 0
            For i As Integer = nStart To (nStart + nPeriod - 1)
                Dim d As Data = m_lData(i)
                Dim dLast As Data = m_lData(i + 1)
                If d.Close > dLast.Close Then
                    avgGain += d.Close - dLast.Close
                    c += 1
                End If
            Next
            If c > 0 Then
                avgGain = avgGain / c
            Else
                avgGain = Double.NaN
            End If
        Else
            avgGain = Double.NaN
        End If
        Return avgGain

    End Function

    ''' <summary>
    ''' Mirror of GetAverageGain: sums the drops as positive amounts and divides by the number of
    ''' bars that fell, so changes of +2, -1 and +4 give 1. The result is NaN when no bar fell.
    ''' </summary>
    Public Function GetAverageLoss(ByVal nStart As Integer, ByVal nPeriod As Integer) As Double

        Dim avgLoss As Double = 0
        If (nStart + nPeriod) < m_lData.Count And nStart >= 0 Then
            Dim c As Integer = 0
            For i As Integer = nStart To (nStart + nPeriod - 1)
                Dim d As Data = m_lData(i)
                Dim dLast As Data = m_lData(i + 1)
                If d.Close < dLast.Close Then
                    avgLoss += dLast.Close - d.Close
                    c += 1
                End If
            Next
            If c > 0 Then
                avgLoss = avgLoss / c
            Else
                avgLoss = Double.NaN
            End If
        Else
            avgLoss = Double.NaN
        End If
        Return avgLoss

    End Function

    ''' <summary>
    ''' Half of average gain minus average loss, so a gain of 3 and a loss of 1 give 1. The result
    ''' is NaN when either is NaN, so a window that only rises or only falls has no value.
    ''' </summary>
    Public Function GetAverageMove(ByVal nStart As Integer, ByVal nPeriod As Integer) As Double

        Dim avgMove As Double = 0
        Dim avgGain As Double = GetAverageGain(nStart, nPeriod)
        Dim avgLoss As Double = GetAverageLoss(nStart, nPeriod)
        If Not Double.IsNaN(avgGain) AndAlso Not Double.IsNaN(avgLoss) Then
            avgGain = Math.Abs(avgGain)
            avgLoss = Math.Abs(avgLoss) * -1
            avgMove = (avgGain + avgLoss) / 2
        Else
            avgMove = Double.NaN
        End If
        Return avgMove

    End Function

    ''' <summary>
    ''' Average move divided by the average close over the same window, so a move of 1 and an
    ''' average close of 50 give 0.02. The sign follows GetAverageMove, so the result is negative
    ''' when losses outweigh gains.
    ''' </summary>
    Public Function GetVolatility(ByVal nStart As Integer, ByVal nPeriod As Integer) As Double

        Dim avgMove As Double = 0
        Dim avgClose As Double = GetAverageMove(nStart, nPeriod)
        Dim movAvg As Double = GetMovingAverage(nStart, nPeriod)
        If Not Double.IsNaN(avgClose) AndAlso Not Double.IsNaN(movAvg) Then
            avgMove = avgClose / movAvg
        Else
            avgMove = Double.NaN
        End If
        Return avgMove

    End Function

    ''' <summary>
    ''' For each bar in the window, squares the gap between its typical price (high + low + close) /
    ''' 3 and the nPeriod average that starts at that bar. It then returns twice the square root of
    ''' the mean of those squares, so squares of 1 and 9 with nPeriod 2 give 2 * sqrt(5) = 4.47.
    ''' Each inner average reaches nPeriod bars further, so nStart + 2 * nPeriod bars are needed.
    ''' </summary>
    Public Function GetDeviation(ByVal nStart As Integer, ByVal nPeriod As Integer) As Double

        Dim nDev As Double = 0
        If (nStart + (nPeriod * 2)) <= m_lData.Count And nPeriod > 0 Then
            For i As Integer = nStart To (nStart + nPeriod - 1)
                Dim dItem As Data = m_lData(i)
                Dim avg As Double = GetMovingAverage(i, nPeriod)
                nDev += Math.Pow((((dItem.High + dItem.Low + dItem.Close) / 3) - avg), 2)
            Next
            nDev = (2 * Math.Sqrt(nDev / nPeriod))
        Else
            nDev = Double.NaN
        End If
        Return nDev

    End Function

    ''' <summary>
    ''' Weights the volume by the body's share of the range: (close - open) / (high - low) * volume.
    ''' Open 10, close 11, high 12, low 9 and volume 3000 give 1000, and a falling bar gives a
    ''' negative value. An index past the end, a field that is not positive, a flat range or a close
    ''' equal to the open gives 0.
    ''' </summary>
    Public Function GetRelativeVolume(ByVal nIdx As Integer) As Double

        Dim nVol As Double = 0
        If nIdx < m_lData.Count Then
            Dim dItem As Data = m_lData(nIdx)
            If dItem.High > 0 And dItem.Low > 0 And dItem.Open > 0 And dItem.Close > 0 And dItem.Volume > 0 And dItem.High > dItem.Low And dItem.Close <> dItem.Open Then
                nVol = ((dItem.Close - dItem.Open) / (dItem.High - dItem.Low) * dItem.Volume)
            End If
        End If
        If nVol = Double.NaN Then nVol = 0

        Return nVol

    End Function

    ''' <summary>
    ''' Sums GetRelativeVolume over nPeriod bars from nStart, so rising and falling bars offset each
    ''' other; the result is NaN when the window does not fit.
    ''' </summary>
    Public Function GetAccumulatedVolume(ByVal nStart As Integer, ByVal nPeriod As Integer) As Double

        Dim nAcc As Double = 0
        If (nStart + nPeriod) <= m_lData.Count And nPeriod > 0 And nStart >= 0 Then
            For i As Integer = nStart To (nStart + nPeriod - 1)
                Dim d As Double = GetRelativeVolume(i)
                nAcc += d
            Next
        Else
            nAcc = Double.NaN
        End If
        Return nAcc

    End Function

    ''' <summary>
    ''' Sums relative volume from nStart to the end of the list. The loop's last index equals Count,
    ''' which GetRelativeVolume answers with 0, so that step adds nothing.
    ''' </summary>
    Public Function GetAccumulatedVolume(ByVal nStart As Integer) As Double

        Dim nAcc As Double = 0
        If nStart < m_lData.Count And nStart >= 0 Then
            For i As Integer = nStart To m_lData.Count
                Dim d As Double = GetRelativeVolume(i)
                nAcc += d
            Next
        Else
            nAcc = Double.NaN
        End If
        Return nAcc

    End Function

    ''' <summary>
    ''' Compares the relative volume over nDays bars from nStart with that over the nPeriod bars
    ''' after them, as (recent - earlier) / |earlier|. Example: 1500 against 1000 gives 0.5, and 500
    ''' against -1000 gives 1.5. An earlier sum of 0 gives infinity or NaN.
    ''' </summary>
    Public Function GetVolumeGrowth(ByVal nStart As Integer, ByVal nDays As Integer, ByVal nPeriod As Integer) As Double

        Dim nVolGth As Double = 0
        If (nStart + nPeriod + nDays) <= m_lData.Count And nStart >= 0 Then
            Dim nAcc1 As Double = GetAccumulatedVolume(nStart, nDays)
            Dim nAcc2 As Double = GetAccumulatedVolume(nStart + nDays, nPeriod)
            nVolGth = (nAcc1 - nAcc2) / Math.Abs(nAcc2)
        Else
            nVolGth = Double.NaN
        End If
        Return nVolGth

    End Function

    ''' <summary>
    ''' Both sums run to the end of the list, from nStart and from nStart + nDays, so the first
    ''' includes the second and the numerator is the relative volume of bars nStart to nStart +
    ''' nDays - 1 alone. When nStart + nDays equals Count, the second sum and the result are NaN.
    ''' </summary>
    Public Function GetVolumeGrowth(ByVal nStart As Integer, ByVal nDays As Integer) As Double

        Dim nVolGth As Double = 0
        If (nStart + nDays) <= m_lData.Count And nStart >= 0 Then
            Dim nAcc1 As Double = GetAccumulatedVolume(nStart)
            Dim nAcc2 As Double = GetAccumulatedVolume(nStart + nDays)
            nVolGth = (nAcc1 - nAcc2) / Math.Abs(nAcc2)
        Else
            nVolGth = Double.NaN
        End If
        Return nVolGth

    End Function

    ''' <summary>
    ''' Smallest Low over nPeriod bars from nStart. With nPeriod zero or less the loop does not run
    ''' and Double.MaxValue is returned, not NaN.
    ''' </summary>
    Public Function GetLowestLow(ByVal nStart As Integer, ByVal nPeriod As Integer) As Double

        Dim nLow As Double = 0
        If (nStart + nPeriod) <= m_lData.Count And nStart >= 0 Then
            nLow = Double.MaxValue
            For i As Integer = nStart To (nStart + nPeriod - 1)
                Dim dItem As Data = m_lData(i)
                If dItem.Low < nLow Then
                    nLow = dItem.Low
                End If
            Next
        Else
            nLow = Double.NaN
        End If
        Return nLow

    End Function

    ''' <summary>
    ''' Largest High over nPeriod bars from nStart. With nPeriod zero or less the loop does not run
    ''' and Double.MinValue is returned, not NaN.
    ''' </summary>
    Public Function GetHighestHigh(ByVal nStart As Integer, ByVal nPeriod As Integer) As Double

        Dim nHigh As Double = 0
        If (nStart + nPeriod) <= m_lData.Count And nStart >= 0 Then
            nHigh = Double.MinValue
            For i As Integer = nStart To (nStart + nPeriod - 1)
                Dim dItem As Data = m_lData(i)
                If dItem.High > nHigh Then
                    nHigh = dItem.High
                End If
            Next
        Else
            nHigh = Double.NaN
        End If

        Return nHigh

    End Function

    ''' <summary>
    ''' Walks the bars in list order and collects runs of consecutive bars whose month lies between
    ''' nStartMonth and nEndMonth inclusive. A run ends at the first bar outside the range, and its
    ''' change (first close - last close) / last close feeds the mean. A run from 120 to 100 gives
    ''' 0.2. A run that reaches the end of the list is not counted, and a range such as 11 to 2
    ''' matches no month.
    ''' </summary>
    Public Function GetAveragePeriodChange(ByVal nStartMonth As Integer, ByVal nEndMonth As Integer) As Double

        Dim avgChg As Double = 0
        Dim c As Integer = 0
        Dim pStart As Double = Double.NaN
        Dim pEnd As Double = Double.NaN
        For i As Integer = 0 To m_lData.Count - 1
            Dim dItem As Data = m_lData(i)
            If dItem.Date.Month >= nStartMonth AndAlso dItem.Date.Month <= nEndMonth Then
                If Double.IsNaN(pStart) Then pStart = dItem.Close
                pEnd = dItem.Close
            Else
                If Not Double.IsNaN(pStart) AndAlso Not Double.IsNaN(pEnd) Then
                    avgChg += (pStart - pEnd) / pEnd
                    c += 1
                    pEnd = Double.NaN
                    pStart = Double.NaN
                End If
            End If
        Next
        If avgChg <> 0 AndAlso c > 0 Then avgChg = avgChg / c
        Return avgChg

    End Function

#Region "Gaps"

    ''' <summary>
    ''' Looks for pairs where bar i + 1's low is more than nOffset above both bar i's high and the
    ''' highest high of bars nStart through i. It returns the largest such low, or NaN when there is
    ''' none. Example: highs of 10 and 11 for bars 0 and 1, a bar 2 low of 11.5 and an offset of
    ''' 0.125 give 11 &lt; 11.375 and 11.5 &gt; 11.125, so 11.5 qualifies.
    ''' </summary>
    Public Function GetLowestGapDown(ByVal nStart As Integer, ByVal nPeriod As Integer, Optional ByVal nOffset As Double = 0.125) As Double

        Dim nPrice As Double = Double.MinValue
        Dim curHigh As Double = Double.MinValue
        ' nPeriod is cut to Count - nStart - 2 so that i + 1 stays inside the list; the loop then
        ' runs from nStart through nStart + nPeriod.
        If nPeriod > m_lData.Count - nStart - 2 Then nPeriod = m_lData.Count - nStart - 2
        If (nStart + nPeriod + 1) < m_lData.Count And nStart >= 0 Then
            For i As Integer = nStart To (nStart + nPeriod)
                Dim data1 As Data = m_lData(i)
                Dim data2 As Data = m_lData(i + 1)
                If data1.High > curHigh Then curHigh = data1.High
                If data1.High < (data2.Low - nOffset) Then
                    If (data2.Low > curHigh + nOffset) And (data2.Low > nPrice) Then
                        nPrice = data2.Low
                    End If
                End If
            Next
        Else
            nPrice = Double.NaN
        End If
        ' A value still at Double.MinValue means no gap was found, which is reported as NaN.
        If nPrice <= Double.MinValue Then nPrice = Double.NaN
        Return nPrice

    End Function

    ''' <summary>
    ''' Mirror of GetLowestGapDown: bar i + 1's high must be more than nOffset below both bar i's
    ''' low and the lowest low of bars nStart through i. The smallest such high is returned, or NaN
    ''' when there is none.
    ''' </summary>
    Public Function GetHighestGapUp(ByVal nStart As Integer, ByVal nPeriod As Integer, Optional ByVal nOffset As Double = 0.125) As Double

        Dim nPrice As Double = Double.MaxValue
        Dim curLow As Double = Double.MaxValue
        ' Same cut as in GetLowestGapDown, keeping i + 1 inside the list.
        If nPeriod > m_lData.Count - nStart - 2 Then nPeriod = m_lData.Count - nStart - 2
        If (nStart + nPeriod + 1) < m_lData.Count And nStart >= 0 Then
            For i As Integer = nStart To (nStart + nPeriod)
                Dim data1 As Data = m_lData(i)
                Dim data2 As Data = m_lData(i + 1)
                If data1.Low < curLow Then curLow = data1.Low
                If data1.Low > (data2.High + nOffset) Then
                    If (data2.High < curLow - nOffset) And (data2.High < nPrice) Then
                        nPrice = data2.High
                    End If
                End If
            Next
        Else
            nPrice = Double.NaN
        End If
        If nPrice >= Double.MaxValue Then nPrice = Double.NaN
        Return nPrice

    End Function

    ''' <summary>
    ''' Same test as GetLowestGapDown, but it stops at the first qualifying pair from nStart and
    ''' returns that low. When no gap is found it returns 0, while NaN still marks a window that
    ''' does not fit.
    ''' </summary>
    Public Function GetLastGapDown(ByVal nStart As Integer, ByVal nPeriod As Integer, Optional ByVal nOffset As Double = 0.125) As Double

        Dim nPrice As Double = 0
        Dim curHigh As Double = Double.MinValue
        If nPeriod > m_lData.Count - nStart - 2 Then nPeriod = m_lData.Count - nStart - 2
        If (nStart + nPeriod + 1) < m_lData.Count And nStart >= 0 Then
            For i As Integer = nStart To (nStart + nPeriod)
                Dim data1 As Data = m_lData(i)
                Dim data2 As Data = m_lData(i + 1)
                If data1.High > curHigh Then curHigh = data1.High
                If data1.High < (data2.Low - nOffset) Then
                    If (data2.Low > curHigh + nOffset) Then
                        nPrice = data2.Low
                        Exit For
                    End If
                End If
            Next
        Else
            nPrice = Double.NaN
        End If
        Return nPrice

    End Function

    ''' <summary>
    ''' Same test as GetHighestGapUp, but it stops at the first qualifying pair from nStart and
    ''' returns that high. When no gap is found it returns 0, while NaN marks a window that does not
    ''' fit.
    ''' </summary>
    Public Function GetLastGapUp(ByVal nStart As Integer, ByVal nPeriod As Integer, Optional ByVal nOffset As Double = 0.125) As Double

        Dim nPrice As Double = 0
        Dim curLow As Double = Double.MaxValue
        If nPeriod > m_lData.Count - nStart - 2 Then nPeriod = m_lData.Count - nStart - 2
        If (nStart + nPeriod + 1) < m_lData.Count And nStart >= 0 Then
            For i As Integer = nStart To (nStart + nPeriod)
                Dim data1 As Data = m_lData(i)
                Dim data2 As Data = m_lData(i + 1)
                If data1.Low < curLow Then curLow = data1.Low
                If data1.Low > (data2.High + nOffset) Then
                    If (data2.High < curLow - nOffset) Then
                        nPrice = data2.High
                        Exit For
                    End If
                End If
            Next
        Else
            nPrice = Double.NaN
        End If
        Return nPrice

    End Function

#End Region

#Region "Fibonacci"

    ''' <summary>
    ''' The level nRatio of the way from the window's lowest low to its highest high, so low 80,
    ''' high 120 and ratio 0.618 give 80 + 40 * 0.618 = 104.72. It returns Double.MinValue, not NaN,
    ''' when the window does not fit or the range is empty or not positive.
    ''' </summary>
    Public Function GetFibonacci(ByVal nStart As Integer, ByVal nPeriod As Integer, ByVal nRatio As Double) As Double

        Dim nPrice As Double = 0
        Dim nLow As Double = GetLowestLow(nStart, nPeriod)
        Dim nHigh As Double = GetHighestHigh(nStart, nPeriod)
        If nLow > 0 And nHigh > 0 And nHigh > nLow Then
            nPrice = nLow + ((nHigh - nLow) * nRatio)
        Else
            nPrice = Double.MinValue
        End If
        Return nPrice

    End Function

    ''' <summary>
    ''' The window runs from nStart to the end of the list.
    ''' </summary>
    Public Function GetFibonacci(ByVal nStart As Integer, ByVal nRatio As Double) As Double

        Return GetFibonacci(nStart, m_lData.Count - nStart, nRatio)

    End Function


    ''' <summary>
    ''' The window is the whole list.
    ''' </summary>
    Public Function GetFibonacci(ByVal nRatio As Double) As Double

        Return GetFibonacci(0, m_lData.Count, nRatio)

    End Function

#End Region

#Region "Candlesticks"

    ''' <summary>
    ''' Long form: the range exceeds four times open minus close, and both close and open sit more
    ''' than 75% of the way up from the low. Low 10, high 14, open 13.2 and close 13.1 give 0.775
    ''' and 0.80, so they match. The short form measures down from the high instead. Adding 0.001 to
    ''' each range keeps a flat bar from dividing by zero, and for a bar that closed up, open minus
    ''' close is negative, so the range test always passes.
    ''' </summary>
    Public Function IsDoji(ByVal nIdx As Integer, Optional ByVal bIsLong As Boolean = True) As Boolean

        Dim bMatch As Boolean = False
        If nIdx < m_lData.Count Then
            Dim d As Data = m_lData(nIdx)
            If bIsLong Then
                If ((d.High - d.Low > 4 * (d.Open - d.Close)) AndAlso (d.Close - d.Low) / (0.001 + d.High - d.Low) > 0.75 AndAlso (d.Open - d.Low) / (0.001 + d.High - d.Low) > 0.75) Then
                    bMatch = True
                End If
            Else
                If ((d.High - d.Low > 4 * (d.Open - d.Close)) AndAlso (d.High - d.Close) / (0.001 + d.High - d.Low) > 0.75 AndAlso (d.High - d.Open) / (0.001 + d.High - d.Low) > 0.75) Then
                    bMatch = True
                End If
            End If
        End If
        Return bMatch

    End Function

    ''' <summary>
    ''' Same shape tests as IsDoji with looser limits: the range must exceed three times open minus
    ''' close, and open and close must sit beyond 60% of the range, measured from the low for the
    ''' long form and from the high for the short form.
    ''' </summary>
    Public Function IsHammer(ByVal nIdx As Integer, Optional ByVal bIsLong As Boolean = True) As Boolean

        Dim bMatch As Boolean = False
        If nIdx < m_lData.Count Then
            Dim d As Data = m_lData(nIdx)
            If bIsLong Then
                If ((d.High - d.Low > 3 * (d.Open - d.Close)) AndAlso (d.Close - d.Low) / (0.001 + d.High - d.Low) > 0.6 AndAlso (d.Open - d.Low) / (0.001 + d.High - d.Low) > 0.6) Then
                    bMatch = True
                End If
            Else
                If ((d.High - d.Low > 3 * (d.Open - d.Close)) AndAlso (d.High - d.Close) / (0.001 + d.High - d.Low) > 0.6 AndAlso (d.High - d.Open) / (0.001 + d.High - d.Low) > 0.6) Then
                    bMatch = True
                End If
            End If
        End If
        Return bMatch

    End Function

    ''' <summary>
    ''' Compares bar nIdx (d1) with bar nIdx + 1 (d2). Long form: d2 fell, d1 rose, and d1's body
    ''' lies inside d2's body and is smaller; for example, d2 opens at 12 and closes at 9 while d1
    ''' opens at 10 and closes at 11. The short form mirrors this, with d2 rising and d1 falling.
    ''' </summary>
    Public Function IsHarami(ByVal nIdx As Integer, Optional ByVal bIsLong As Boolean = True) As Boolean

        Dim bMatch As Boolean = False
        If (nIdx + 1) < m_lData.Count Then
            Dim d1 As Data = m_lData(nIdx)
            Dim d2 As Data = m_lData(nIdx + 1)
            If bIsLong Then
                If d2.Open > d2.Close AndAlso d1.Close > d1.Open AndAlso d1.Close <= d2.Open AndAlso d2.Close <= d1.Open AndAlso d1.Close - d1.Open < d2.Open - d2.Close Then
                    bMatch = True
                End If
            Else
                If d2.Close > d2.Open AndAlso d1.Open > d1.Close AndAlso d1.Open <= d2.Close AndAlso d2.Open <= d1.Close AndAlso d1.Open - d1.Close < d2.Close - d2.Open Then
                    bMatch = True
                End If
            End If
        End If
        Return bMatch

    End Function

    ''' <summary>
    ''' Long form: d2 fell, d1 rose, and d1's body covers d2's body and is larger; for example, d2
    ''' opens at 11 and closes at 10 while d1 opens at 9.5 and closes at 11.5. The short form
    ''' mirrors this, with d2 rising and d1 falling.
    ''' </summary>
    Public Function IsEngulfed(ByVal nIdx As Integer, Optional ByVal bIsLong As Boolean = True) As Boolean

        Dim bMatch As Boolean = False
        If (nIdx + 1) < m_lData.Count Then
            Dim d1 As Data = m_lData(nIdx)
            Dim d2 As Data = m_lData(nIdx + 1)
            If bIsLong Then
                If d2.Open > d2.Close AndAlso d1.Close > d1.Open AndAlso d1.Close >= d2.Open AndAlso d2.Close >= d1.Open AndAlso d1.Close - d1.Open > d2.Open - d2.Close Then
                    bMatch = True
                End If
            Else
                If d2.Close > d2.Open AndAlso d1.Open > d1.Close AndAlso d1.Open >= d2.Close AndAlso d2.Open >= d1.Close AndAlso d1.Open - d1.Close > d2.Close - d2.Open Then
                    bMatch = True
                End If
            End If
        End If
        Return bMatch

    End Function

    ''' <summary>
    ''' Long form: d2 fell and d1 rose, opening below d2's close and closing below d2's open but
    ''' above d2's midpoint, with a body over 60% of its own range. Example: d2 at 12 to 10, and d1
    ''' at 9.5 to 11.5 with low 9.3 and high 11.8. The short form mirrors every test.
    ''' </summary>
    Public Function IsLine(ByVal nIdx As Integer, Optional ByVal bIsLong As Boolean = True) As Boolean

        Dim bMatch As Boolean = False
        If (nIdx + 1) < m_lData.Count Then
            Dim d1 As Data = m_lData(nIdx)
            Dim d2 As Data = m_lData(nIdx + 1)
            If bIsLong Then
                If (d2.Close < d2.Open AndAlso (d2.Open + d2.Close) / 2 < d1.Close AndAlso d1.Open < d1.Close AndAlso d1.Open < d2.Close AndAlso d1.Close < d2.Open AndAlso (d1.Close - d1.Open) / (0.001 + (d1.High - d1.Low)) > 0.6) Then
                    bMatch = True
                End If
            Else
                If (d2.Close > d2.Open AndAlso (d2.Close + d2.Open) / 2 > d1.Close AndAlso d1.Open > d1.Close AndAlso d1.Open > d2.Close AndAlso d1.Close > d2.Open AndAlso (d1.Open - d1.Close) / (0.001 + (d1.High - d1.Low)) > 0.6) Then
                    bMatch = True
                End If
            End If
        End If
        Return bMatch

    End Function

    ''' <summary>
    ''' Uses three bars from nIdx. Long form: d3 fell by more than twice d2's body, d2 opened and
    ''' closed below d3's open and close, and d1 closed above d3's midpoint. The short form mirrors
    ''' these tests with d3 rising.
    ''' </summary>
    Public Function IsStar(ByVal nIdx As Integer, Optional ByVal bIsLong As Boolean = True) As Boolean

        Dim bMatch As Boolean = False
        If (nIdx + 2) < m_lData.Count Then
            Dim d1 As Data = m_lData(nIdx)
            Dim d2 As Data = m_lData(nIdx + 1)
            Dim d3 As Data = m_lData(nIdx + 2)
            If bIsLong Then
                If d3.Open - d3.Close > 2 * Math.Abs(d2.Open - d2.Close) AndAlso d2.Close < d3.Close AndAlso d2.Open < d3.Open AndAlso d1.Close > (d3.Open + d3.Close) / 2 Then
                    bMatch = True
                End If
            Else
                If d3.Close - d3.Open > 2 * Math.Abs(d2.Close - d2.Open) AndAlso d2.Close > d3.Close AndAlso d2.Open > d3.Open AndAlso d1.Close < (d3.Open + d3.Close) / 2 Then
                    bMatch = True
                End If
            End If
        End If
        Return bMatch

    End Function

#End Region

#End Region

#End Region

End Class
