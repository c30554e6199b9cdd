''' <summary>
''' 007 StockData: the indicator rules that the chart draws, on five bars worked out by hand.
''' Closes, newest first: 11, 10, 12, 11, 13 (Open, High and Low equal to Close).
''' </summary>
Public Class StockDataTests

    Private Function GetSeries() As StockData
        Dim oStockData As New StockData
        Dim nCloses As Double() = {11, 10, 12, 11, 13}
        For i As Integer = 0 To nCloses.Length - 1
            ' Bar i is dated i days before bar 0, so the list runs newest first, and its volume is
            ' 1000 * (i + 1); open, high, low and close all take the same value.
            oStockData.Add(New Date(2024, 1, 10).AddDays(-i), nCloses(i), nCloses(i), nCloses(i), nCloses(i), 1000 * (i + 1))
        Next
        Return oStockData
    End Function

    <Fact>
    Public Sub MovingAverageAndGrowth_AndNaNWhenTheWindowDoesNotFit()
        Dim oStockData As StockData = GetSeries()
        ' From bar 0 a 3-bar window covers 11, 10, 12, giving 33 / 3 = 11; from bar 2 it covers
        ' 12, 11, 13, giving 36 / 3 = 12.
        Assert.Equal(11.0, oStockData.GetMovingAverage(0, 3), 6)
        Assert.Equal(12.0, oStockData.GetMovingAverage(2, 3), 6)
        ' A window from bar 3 would reach bar 5, past the last index 4, so NaN comes back instead
        ' of an average of fewer bars.
        Assert.True(Double.IsNaN(oStockData.GetMovingAverage(3, 3)))
        ' (11 - 13) / 13
        Assert.Equal(-2.0 / 13.0, oStockData.GetGrowth(0, 4), 6)
        Assert.True(Double.IsNaN(oStockData.GetGrowth(0, 5)))
    End Sub

    <Fact>
    Public Sub RSI_FromAverageGainAndLoss()
        Dim oStockData As StockData = GetSeries()
        ' Gains 1 and 1 over two up days, a loss of 2 on one down day: 100 - 100 / (1 + 1 / 2).
        Assert.Equal(100.0 - 100.0 / 1.5, oStockData.GetFastRSI(0, 3), 6)
        Assert.True(Double.IsNaN(oStockData.GetFastRSI(0, 5)))
    End Sub

    <Fact>
    Public Sub MACD_IsTheDifferenceOfTwoEMAs()
        Dim oStockData As StockData = GetSeries()
        ' EMA(1) at bar 0 is 11; EMA(2) seeds on 12 and smooths 12, 10, 11 to 98 / 9.
        Assert.Equal(11.0, oStockData.GetExponentialMovingAverage(0, 1), 6)
        ' With smoothing 2 / (2 + 1) = 2 / 3, the seed 12 becomes 12 + 2/3 * (10 - 12) = 32/3,
        ' then 32/3 + 2/3 * (11 - 32/3) = 98/9.
        Assert.Equal(98.0 / 9.0, oStockData.GetExponentialMovingAverage(0, 2), 6)
        ' The MACD line takes the slower EMA from the faster: 11 - 98 / 9 = 1 / 9.
        Assert.Equal(1.0 / 9.0, oStockData.GetMACD(0, 1, 2, 1), 6)
        ' EMA(3) needs seven bars.
        Assert.True(Double.IsNaN(oStockData.GetMACD(0, 1, 3, 1)))
    End Sub

    <Fact>
    Public Sub BollingerBands_SitTwoDeviationsFromTheAverage()
        Dim oStockData As StockData = GetSeries()
        ' Average of 11 and 10 is 10.5; squares (11 - 10.5)^2 + (10 - 11)^2 = 1.25 over 2 bars.
        Dim nDev As Double = 2 * Math.Sqrt(1.25 / 2)
        ' Two deviations of sqrt(0.625), about 0.79 each, put the bands near 12.08 and 8.92.
        Dim oBands As StockData.BollingerBandData = oStockData.GetBollingerBands(0, 2)
        Assert.Equal(10.5, oBands.Middle, 6)
        Assert.Equal(10.5 + nDev, oBands.High, 6)
        Assert.Equal(10.5 - nDev, oBands.Low, 6)
        Dim oNone As StockData.BollingerBandData = oStockData.GetBollingerBands(0, 3)
        Assert.True(Double.IsNaN(oNone.Middle) And Double.IsNaN(oNone.High) And Double.IsNaN(oNone.Low))
    End Sub

    <Fact>
    Public Sub Stochastic_TakesEachPercentKOverKBars()
        Dim oStockData As StockData = GetSeries()
        ' Bars 0-1 give (11 - 10) / (11 - 10) = 100 and bars 1-2 give (10 - 10) / (12 - 10) = 0.
        Assert.Equal(50.0, oStockData.GetFastStochastic(0, 2, 2), 6)
    End Sub

    <Fact>
    Public Sub CSV_RoundTripsUnderACommaCulture_AndMergeAddsEveryCommonDay()
        Dim oCulture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' In de-DE a comma is the decimal separator, so the round trip passes only if ToCSV and
        ' FromCSV keep numbers apart from the field separator whatever the culture.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Dim oStockData As StockData = GetSeries()
            Dim oBars As List(Of StockData.Data) = oStockData.FromCSV(oStockData.ToCSV)
            Assert.Equal(5, oBars.Count)
            Assert.Equal(New Date(2024, 1, 9), oBars(1).Date)
            Assert.Equal(10.0, oBars(1).Close)
            ' The test expects merging the series' own CSV to add each day's close to the matching
            ' day, doubling every close.
            Assert.True(oStockData.MergeData(oStockData.ToCSV))
            Assert.Equal({22.0, 20.0, 24.0, 22.0, 26.0}, oStockData.DataList.Select(Function(x) x.Close).ToArray)
        Finally
            ' The original culture comes back even when an assertion fails, so later tests parse
            ' numbers as before.
            Threading.Thread.CurrentThread.CurrentCulture = oCulture
        End Try
    End Sub

End Class
