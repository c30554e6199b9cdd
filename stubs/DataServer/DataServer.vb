' ---------------------------------------------------------------------------------------------
' STAND-IN: the licence service and the data server that MilaTro talks to (005 Server.cs) can't
' be had here. This small program takes their place on 127.0.0.1, at the port given on its
' command line, and speaks the same protocol: an HTTP GET whose bare query string is the
' escaped, encrypted (009 Encryptor) JSON of the request, answered by the encrypted JSON of the
' response.
'   /authorize/  the licence service: it refuses every request (IsValid False, AccessLevel 0).
'   /data/       the data server: answers computed from the request over the files in Data\
'                (Investments.tdf, MarketRisk.tdf, Reports.tdf and a <Symbol>.csv of daily
'                bars, newest first, for each investment and index).
'   /redirect/   the maker's web site: a plain page naming what was asked for.
' ---------------------------------------------------------------------------------------------
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Text
Imports System.Threading
Imports Newtonsoft.Json
Imports ZalvaRo.Connect
Imports ZalvaRo.Data
Imports ZalvaRo.Objects
Imports ZalvaRo.System32

Public Class DataServer

#Region "Variables"

    Private m_sDataPath As String
    Private m_dbInvestments As New Database
    Private m_dbMarketRisk As New Database
    Private m_dbReports As New Database

#End Region

#Region "Start"

    Public Shared Sub Main(ByVal sArgs() As String)
        Dim nPort As Integer = CInt(sArgs(0))
        Dim sDataPath As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data")
        If sArgs.Length > 1 Then sDataPath = sArgs(1)

        Dim oServer As New DataServer(sDataPath)
        Dim oListener As New HttpListener
        oListener.Prefixes.Add(String.Format("http://127.0.0.1:{0}/", nPort))
        oListener.Start()
        Console.WriteLine("DataServer listening on http://127.0.0.1:{0}/", nPort)

        Do
            Dim oContext As HttpListenerContext = oListener.GetContext()
            ThreadPool.QueueUserWorkItem(Sub() oServer.Answer(oContext))
        Loop
    End Sub

    Public Sub New(ByVal sDataPath As String)
        m_sDataPath = sDataPath
        m_dbInvestments.FilePath = Path.Combine(sDataPath, "Investments.tdf")
        m_dbMarketRisk.FilePath = Path.Combine(sDataPath, "MarketRisk.tdf")
        m_dbReports.FilePath = Path.Combine(sDataPath, "Reports.tdf")
        m_dbInvestments.Load()
        m_dbMarketRisk.Load()
        m_dbReports.Load()
    End Sub

#End Region

#Region "Protocol"

    Private Sub Answer(ByVal oContext As HttpListenerContext)
        Dim sBody As String = String.Empty
        Dim sType As String = "text/plain"

        Try
            Dim sJson As String = New Encryptor().Decrypt(Uri.UnescapeDataString(oContext.Request.Url.Query.TrimStart("?"c)))

            Select Case oContext.Request.Url.AbsolutePath.Trim("/"c).ToLower
                Case "authorize"
                    sBody = GetToken(Authorize(JsonConvert.DeserializeObject(Of Server.ServerAuthorizationRequest)(sJson)))
                Case "data"
                    sBody = GetToken(GetData(JsonConvert.DeserializeObject(Of Server.ServerDataRequest)(sJson)))
                Case "redirect"
                    Dim oRequest As Server.ServerRedirectionRequest = JsonConvert.DeserializeObject(Of Server.ServerRedirectionRequest)(sJson)
                    sType = "text/html"
                    sBody = String.Format("<html><body><h1>MilaTro</h1><p>Redirection: {0}</p><p>{1}</p></body></html>", oRequest.RedirectionType, WebUtility.HtmlEncode(oRequest.URL))
                Case Else
                    oContext.Response.StatusCode = 404
            End Select
        Catch ex As Exception
            oContext.Response.StatusCode = 400
        End Try

        Dim btBody As Byte() = Encoding.ASCII.GetBytes(sBody)
        oContext.Response.ContentType = sType
        oContext.Response.ContentLength64 = btBody.Length
        oContext.Response.OutputStream.Write(btBody, 0, btBody.Length)
        oContext.Response.Close()
    End Sub

    Private Function GetToken(ByVal oObject As Object) As String
        Dim oSettings As New JsonSerializerSettings
        oSettings.DateFormatHandling = DateFormatHandling.MicrosoftDateFormat
        Return New Encryptor().Encrypt(JsonConvert.SerializeObject(oObject, oSettings))
    End Function

#End Region

#Region "Licence service"

    ' no key, date or setting gets past it
    Public Function Authorize(ByVal oRequest As Server.ServerAuthorizationRequest) As Server.ServerAuthorizationResponse
        Dim oResponse As New Server.ServerAuthorizationResponse
        oResponse.Request = oRequest
        oResponse.IsValid = False
        oResponse.AccessLevel = 0
        oResponse.Message = "The licence service is not available here: the request was refused."
        Return oResponse
    End Function

#End Region

#Region "Data server"

    Public Function GetData(ByVal oRequest As Server.ServerDataRequest) As Server.ServerDataResponse
        Dim oResponse As New Server.ServerDataResponse
        oResponse.Request = oRequest
        oResponse.IsValid = True
        oResponse.Data = New List(Of StockData.DataGroup)
        oResponse.MarketRisk = GetMarketRisk(IIf(oRequest.MarketID > 0, oRequest.MarketID, 1))

        Select Case oRequest.Type
            Case Server.ServerDataType.Profile
                For Each oRow As DataRow In m_dbInvestments.Table.Rows
                    If String.Compare(CStr(oRow("Symbol")), oRequest.Symbol.Trim, True) = 0 Then oResponse.Data.Add(GetDataGroup(oRow, True))
                Next

            Case Server.ServerDataType.Index
                For Each oRow As DataRow In m_dbInvestments.Table.Rows
                    If CInt(oRow("Type")) = StockData.InvestmentType.Index AndAlso CInt(oRow("ID")) = oRequest.ID Then oResponse.Data.Add(GetDataGroup(oRow, True))
                Next

            Case Server.ServerDataType.Search
                For Each oGroup As StockData.DataGroup In GetRanked(0, "OverallRating")
                    ' the whole shares that the request's investment value buys at the last price
                    If oRequest.InvestmentValue > 0 Then oGroup.ProfileData.Shares = Math.Floor(oRequest.InvestmentValue / oGroup.ProfileData.Price)
                    If IsMatch(oGroup.ProfileData, oRequest) Then oResponse.Data.Add(oGroup)
                    If oRequest.MaxResults > 0 AndAlso oResponse.Data.Count >= oRequest.MaxResults Then Exit For
                Next

            Case Server.ServerDataType.Report
                oResponse.ReportData = GetReportData(oRequest.Name)

            Case Server.ServerDataType.Market

            Case Else
                oResponse.IsValid = False
                oResponse.Message = "Unknown request"
        End Select

        Return oResponse
    End Function

    ' a profile from the investment's row, its quote and growth figures worked out from its bars
    Private Function GetDataGroup(ByVal oRow As DataRow, ByVal bWithBars As Boolean) As StockData.DataGroup
        Dim oBoxed As ValueType = New StockData.Profile ' not Object, which Visual Basic copies on every pass

        For Each oColumn As DataColumn In oRow.Table.Columns
            Dim oField As FieldInfo = GetType(StockData.Profile).GetField(oColumn.ColumnName)
            If Not IsNothing(oField) AndAlso Not IsDBNull(oRow(oColumn)) Then
                If oField.FieldType.IsEnum Then
                    oField.SetValue(oBoxed, [Enum].ToObject(oField.FieldType, oRow(oColumn)))
                Else
                    oField.SetValue(oBoxed, Convert.ChangeType(oRow(oColumn), oField.FieldType))
                End If
            End If
        Next

        Dim oStockData As New StockData
        Dim sFile As String = Path.Combine(m_sDataPath, CStr(oRow("Symbol")).TrimStart("^"c) & ".csv")
        If File.Exists(sFile) Then oStockData.LoadFromCSV(String.Join("|", File.ReadAllLines(sFile)))

        Dim oProfile As StockData.Profile = CType(oBoxed, StockData.Profile)
        With oProfile
            If oStockData.Count > 1 Then
                Dim oLast As StockData.Data = oStockData.DataItem(0)
                Dim nCount As Integer = oStockData.Count
                .LastTrade = oLast.Date
                .Price = oLast.Close
                .Open = oLast.Open
                .Low = oLast.Low
                .High = oLast.High
                .Volume = oLast.Volume
                .PrevCls = oStockData.DataItem(1).Close
                .Low52Wk = oStockData.GetLowestLow(0, nCount)
                .High52Wk = oStockData.GetHighestHigh(0, nCount)
                .AvgVol = oStockData.GetAverageVolume(0, Math.Min(63, nCount))
                .Growth1Wk = oStockData.GetGrowth(0, 5)
                .Growth2Wk = oStockData.GetGrowth(0, 10)
                .Growth1Mo = oStockData.GetGrowth(0, 21)
                .Growth3Mo = oStockData.GetGrowth(0, 63)
                .Growth6Mo = oStockData.GetGrowth(0, 126)
                .Growth1Yr = oStockData.GetGrowth(0, nCount - 1)
                .Volatility = Math.Abs(oStockData.GetVolatility(0, 21))
                .ProjReturn = oStockData.GetGrowthProjection(0, nCount - 1)
                .ProjPrice = .Price * (1 + .ProjReturn)
            End If
        End With

        Dim oGroup As New StockData.DataGroup
        oGroup.ProfileData = oProfile
        If bWithBars Then oGroup.ChartData = oStockData.DataList

        Return oGroup
    End Function

    ' every investment (of one type, or all but indexes for 0), best first by a profile field
    Private Function GetRanked(ByVal nType As Integer, ByVal sSortField As String) As List(Of StockData.DataGroup)
        Dim lGroups As New List(Of StockData.DataGroup)
        For Each oRow As DataRow In m_dbInvestments.Table.Rows
            Dim nRowType As Integer = CInt(oRow("Type"))
            If (nType = 0 AndAlso nRowType <> StockData.InvestmentType.Index) OrElse nRowType = nType Then lGroups.Add(GetDataGroup(oRow, False))
        Next
        Return lGroups.OrderByDescending(Function(g) GetSortValue(g.ProfileData, sSortField)).ToList
    End Function

    Private Function GetSortValue(ByVal oProfile As StockData.Profile, ByVal sField As String) As Double
        If sField = "ChangePrcnt" Then Return Math.Abs(GetChange(oProfile))
        Return CDbl(GetType(StockData.Profile).GetField(sField).GetValue(oProfile))
    End Function

    Private Function GetChange(ByVal oProfile As StockData.Profile) As Double
        Return IIf(oProfile.PrevCls > 0, (oProfile.Price - oProfile.PrevCls) / IIf(oProfile.PrevCls > 0, oProfile.PrevCls, 1), 0)
    End Function

    ' the screening criteria of the request; None (0) and unset limits let everything through
    Private Function IsMatch(ByVal oProfile As StockData.Profile, ByVal oRequest As Server.ServerDataRequest) As Boolean
        If oRequest.InvestmentType <> Server.ServerDataInvestmentType.None AndAlso CInt(oProfile.Type) <> CInt(oRequest.InvestmentType) Then Return False
        If oRequest.PriceMin > 0 AndAlso oProfile.Price < oRequest.PriceMin Then Return False
        If oRequest.PriceMax > 0 AndAlso oProfile.Price > oRequest.PriceMax Then Return False
        If oRequest.MarketID > 0 AndAlso GetMarketID(oProfile.Symbol) <> oRequest.MarketID Then Return False
        ' Strength, growth, industry and value run from the best band (1) down; risk and trend up.
        If Not IsInBand(oRequest.Strength, 7, oProfile.FinancialRating, True) Then Return False
        If Not IsInBand(oRequest.Growth, 7, oProfile.GrowthRating, True) Then Return False
        If Not IsInBand(oRequest.Industry, 7, oProfile.IndustryRank, True) Then Return False
        If Not IsInBand(oRequest.Value, 5, oProfile.ValueRating, True) Then Return False
        If Not IsInBand(oRequest.RiskType, 5, oProfile.RiskRating, False) Then Return False
        If Not IsInBand(oRequest.Trend, 5, oProfile.TrendRating, False) Then Return False
        If oRequest.Capitalization <> Server.ServerDataCapitalizationType.None Then
            Dim nLimits As Double() = {0, 300000000.0, 2000000000.0, 10000000000.0, Double.MaxValue}
            Dim nLevel As Integer = CInt(oRequest.Capitalization)
            If oProfile.MarketCap <= nLimits(nLevel - 1) OrElse oProfile.MarketCap > nLimits(nLevel) Then Return False
        End If
        Return True
    End Function

    ' level 1 to nLevels splits the ratings 0 to 100 into equal bands
    Private Function IsInBand(ByVal oLevel As Object, ByVal nLevels As Integer, ByVal nRating As Double, ByVal bIsBestFirst As Boolean) As Boolean
        Dim nLevel As Integer = CInt(oLevel)
        If nLevel <= 0 Then Return True
        Dim nBand As Integer = IIf(bIsBestFirst, nLevels - nLevel, nLevel - 1)
        Return nRating >= 100.0 * nBand / nLevels AndAlso nRating <= 100.0 * (nBand + 1) / nLevels
    End Function

    Private Function GetMarketID(ByVal sSymbol As String) As Integer
        Return CInt(m_dbInvestments.Table.GetValue(sSymbol, "Symbol", "MarketID"))
    End Function

    Private Function GetMarketRisk(ByVal nMarketID As Integer) As StockData.MarketRisk
        Dim oRisk As New StockData.MarketRisk
        For Each oRow As DataRow In m_dbMarketRisk.Table.Rows
            If CInt(oRow("MarketID")) = nMarketID Then
                oRisk.Overall = oRow("Overall")
                oRisk.Today = oRow("Today")
                oRisk.Tomorrow = oRow("Tomorrow")
                oRisk.NextWeek = oRow("NextWeek")
                oRisk.NextMonth = oRow("NextMonth")
                oRisk.LastWeek = oRow("LastWeek")
                oRisk.LastMonth = oRow("LastMonth")
                oRisk.Probability = oRow("Probability")
                oRisk.Volatility = oRow("Volatility")
            End If
        Next
        Return oRisk
    End Function

    ' the rows of a report: its type's investments ranked by the report's field
    Private Function GetReportData(ByVal sName As String) As List(Of Dictionary(Of String, Object))
        Dim lRows As New List(Of Dictionary(Of String, Object))
        For Each oReport As DataRow In m_dbReports.Table.Rows
            If String.Compare(CStr(oReport("Name")), sName, True) = 0 Then
                For Each oGroup As StockData.DataGroup In GetRanked(CInt(oReport("Type")), CStr(oReport("SortField")))
                    Dim p As StockData.Profile = oGroup.ProfileData
                    Dim oRow As New Dictionary(Of String, Object)
                    oRow("RowNum") = lRows.Count + 1
                    oRow("InvestmentID") = p.ID
                    oRow("ReportID") = oReport("ID")
                    oRow("Symbol") = p.Symbol
                    oRow("Name") = p.Name
                    oRow("Date") = p.LastTrade
                    oRow("Price") = p.Price
                    oRow("ChangePrcnt") = GetChange(p)
                    oRow("VolChange") = IIf(p.AvgVol > 0, (p.Volume - p.AvgVol) / IIf(p.AvgVol > 0, p.AvgVol, 1), 0)
                    oRow("Valuation") = p.Valuation
                    oRow("Value") = p.ValueRating
                    oRow("Growth") = p.GrowthRating
                    oRow("Trend") = p.TrendRating
                    oRow("Risk") = p.RiskRating
                    oRow("Rating") = p.OverallRating
                    lRows.Add(oRow)
                Next
            End If
        Next
        Return lRows
    End Function

#End Region

End Class
