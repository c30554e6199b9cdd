Imports ZalvaRo.Connect

''' <summary>
''' 005 Server against the stand-in servers of stubs/, started on a free loopback port.
''' </summary>
Public Class ConnectTests
    Implements IClassFixture(Of StubServer)

    Private m_oStub As StubServer

    Public Sub New(ByVal oStub As StubServer)
        m_oStub = oStub
    End Sub

    ''' <summary>
    ''' Each test gets its own Server with default settings, so handlers and counts stay separate
    ''' between tests.
    ''' </summary>
    Private Function GetServer() As Server
        Return New Server
    End Function

    <Fact>
    Public Sub GetData_Profile_KnownSymbolComesBackWithBarsNewestFirst_UnknownEmpty()
        Dim oServer As Server = GetServer()
        Dim nCompleted As Integer = 0
        ' Complete is counted to check that one GetData call raises it exactly once.
        AddHandler oServer.Complete, Sub() nCompleted += 1

        ' The lower-case "acme" still finds ACME because the data server compares symbols ignoring
        ' case and trims the request's symbol.
        Dim oResponse As Server.ServerDataResponse = oServer.GetData(New Server.ServerDataRequest With {.Type = Server.ServerDataType.Profile, .Symbol = "acme"})
        Assert.Equal(1, nCompleted)
        Assert.Single(oResponse.Data)
        Dim oGroup As StockData.DataGroup = oResponse.Data(0)
        Assert.Equal("ACME", oGroup.ProfileData.Symbol)
        Assert.Equal(StockData.InvestmentType.Stock, oGroup.ProfileData.Type)
        Assert.True(oGroup.ChartData.Count > 200)
        Assert.True(oGroup.ChartData(0).Date > oGroup.ChartData(1).Date)
        ' The quote is the newest bar.
        Assert.Equal(oGroup.ChartData(0).Close, oGroup.ProfileData.Price)
        ' A request with MarketID 0 gets the risk figures of market 1, which the data server uses
        ' as its fallback.
        Assert.True(oResponse.MarketRisk.Overall > 0)

        oResponse = oServer.GetData(New Server.ServerDataRequest With {.Type = Server.ServerDataType.Profile, .Symbol = "NOPE"})
        Assert.Empty(oResponse.Data)
    End Sub

    <Fact>
    Public Sub GetData_Search_ReturnsOnlyMatchingInvestments()
        Dim oServer As Server = GetServer()
        ' The price limits of 0 set no bound. MaxResults 10 stops the search after ten matches,
        ' which come in descending OverallRating order.
        Dim oRequest As New Server.ServerDataRequest With {.Type = Server.ServerDataType.Search, .InvestmentType = Server.ServerDataInvestmentType.Stock, .PriceMin = 0, .PriceMax = 0, .MarketID = 1, .MaxResults = 10}
        Dim oResponse As Server.ServerDataResponse = oServer.GetData(oRequest)
        Assert.NotEmpty(oResponse.Data)
        Assert.All(oResponse.Data, Sub(g) Assert.Equal(StockData.InvestmentType.Stock, g.ProfileData.Type))
        Assert.DoesNotContain(oResponse.Data, Function(g) g.ProfileData.Symbol = "MAPL")
        Dim nAll As Integer = oResponse.Data.Count

        ' A rating criterion: "Very Strong" financials only.
        oRequest.Strength = Server.ServerDataStrengthType.VeryStrong
        oResponse = oServer.GetData(oRequest)
        Assert.True(oResponse.Data.Count < nAll)
        ' The check expects the top band of seven: a rating of at least 100 × 6 / 7, about 85.7.
        Assert.All(oResponse.Data, Sub(g) Assert.True(g.ProfileData.FinancialRating >= 100.0 * 6 / 7))

        ' A price range and MaxResults.
        oRequest.Strength = Server.ServerDataStrengthType.None
        oRequest.PriceMax = 80
        oRequest.MaxResults = 1
        ' With MaxResults 1, the search stops at the first stock priced at or below 80.
        oResponse = oServer.GetData(oRequest)
        Assert.Single(oResponse.Data)
        Assert.True(oResponse.Data(0).ProfileData.Price <= 80)
    End Sub

    <Fact>
    Public Sub GetData_IndexAndReport()
        Dim oServer As Server = GetServer()
        Dim oResponse As Server.ServerDataResponse = oServer.GetData(New Server.ServerDataRequest With {.Type = Server.ServerDataType.Index, .ID = 1})
        Assert.Equal(StockData.InvestmentType.Index, oResponse.Data(0).ProfileData.Type)
        Assert.NotEmpty(oResponse.Data(0).ChartData)

        oResponse = oServer.GetData(New Server.ServerDataRequest With {.Type = Server.ServerDataType.Report, .Name = "top_etfs"})
        Assert.Equal(2, oResponse.ReportData.Count)
        ' The check assumes this report ranks its rows by Rating, best first.
        Assert.True(CDbl(oResponse.ReportData(0)("Rating")) >= CDbl(oResponse.ReportData(1)("Rating")))
        Assert.Contains("Symbol", oResponse.ReportData(0).Keys)
    End Sub

    <Fact>
    Public Sub Authorize_IsRefused()
        Dim oServer As Server = GetServer()
        ' A key is set, but the refusal does not depend on it.
        oServer.AccessKey = "ANY-KEY"
        Dim oResponse As Server.ServerAuthorizationResponse = oServer.Authorize(New Server.ServerAuthorizationRequest With {.Type = Server.ServerRequestType.Registration, .Email = "a@b.c"})
        Assert.False(oResponse.IsValid)
        Assert.Equal(0, oResponse.AccessLevel)
        Assert.NotEmpty(oResponse.Message)
    End Sub

    <Fact>
    Public Sub GetData_WithTheServerDown_RaisesError()
        ' The port is free, so nothing answers there. GetData gives Nothing and raises Error with
        ' "Invalid Response".
        Dim oServer As New Server With {.ServerURL = "http://127.0.0.1:" & StubServer.GetFreePort()}
        Dim sError As String = Nothing
        AddHandler oServer.Error, Sub(s) sError = s
        Assert.Null(oServer.GetData(New Server.ServerDataRequest With {.Type = Server.ServerDataType.Market}))
        Assert.Equal("Invalid Response", sError)
    End Sub

End Class
