' Turns stock price records into chart points for one series and works out axis labels for those
' points. ChartSeries.SetIndicatorData fills one ChartData per record with the values of the
' chosen indicator. SetData then averages those points in buckets over a trailing window, and
' GetLegendValue formats one point as legend text. Two lists are shared: oChartData holds the
' points now shown, and _oChartData keeps the full set that SetData copies in whenever it is
' empty, so ClearData empties both. LabelBuilder collects points, finds their value range in
' Calculate, and in Load picks the largest set of Y labels and an X label set that fit a given
' rectangle.
Imports ZalvaRo.Controls.Chart.Indicator
Imports ZalvaRo.Objects

Partial Public Class Chart
    Inherits System.Windows.Forms.UserControl

    Partial Public Class ChartSeries

#Region " Private Globals "

#End Region

#Region " Enumerators "

        ''' <summary>
        ''' SetIndicatorData fills data only for a series whose type is Indicator; for Default it
        ''' clears the data and returns.
        ''' </summary>
        Public Enum SeriesType
            [Default] = 1
            Indicator = 2
        End Enum

#End Region

#Region " Public Functions "

        ''' <summary>
        ''' Rebuilds the series from oStockData with one ChartData per record. Every Y field starts
        ''' as NaN, so fields the chosen indicator leaves unset are skipped by SetData,
        ''' GetLegendValue and LabelBuilder.Calculate. nPeriod is read only in the Fibonacci case.
        ''' </summary>
        Public Sub SetIndicatorData(ByVal oStockData As StockData, ByVal nPeriod As Integer)
            Dim nIndex As Integer
            Dim oDataInfo As ChartData

            ' Clearing comes before the guard, so a call that can't be used still leaves the
            ' series empty rather than showing the old points.
            ClearData()
            If m_oType <> SeriesType.Indicator OrElse m_oIndicatorType = IndicatorType.None OrElse IsNothing(oStockData) OrElse oStockData.DataList.Count = 0 Then Exit Sub

            Dim oIndicator As New Indicator
            oIndicator.Type = m_oIndicatorType
            ' Legend labels come from an Indicator of this type; GetLegendValue uses their count
            ' to decide how many Y fields to print.
            m_oLegendLabels = oIndicator.LegendLabels
            For Each oData As StockData.Data In oStockData.DataList
                oDataInfo = New ChartData
                oDataInfo.XValue = oData.Date
                oDataInfo.YValue = Double.NaN
                oDataInfo.YValue2 = Double.NaN
                oDataInfo.YValue3 = Double.NaN
                oDataInfo.YValue4 = Double.NaN
                oDataInfo.YValue5 = Double.NaN
                oDataInfo.YValue6 = Double.NaN
                oDataInfo.YSubValue = Double.NaN
                oDataInfo.YSubValue2 = Double.NaN
                oDataInfo.YSubValue3 = Double.NaN
                oDataInfo.YModifier = Double.NaN
                ' The record after the current one in DataList is treated as the previous one.
                ' nIndex starts at 0 and goes up once per record, so it stays in step with the For
                ' Each. When DataItem gives Nothing, a previous close of 0 is used.
                Dim oPrevious As StockData.Data = oStockData.DataItem(nIndex + 1)
                Dim nPrevClosePrice As Double = 0
                If Not IsNothing(oPrevious) Then
                    nPrevClosePrice = oPrevious.Close
                Else
                    nPrevClosePrice = 0
                End If
                ' Each case writes only the fields it needs. A case that takes parameters checks
                ' for an exact parameter count; with any other count the point stays all NaN.
                Select Case m_oIndicatorType
                    Case IndicatorType.Price
                        ' A plain line gets the close only. Other line types get close, open, low
                        ' and high in YValue to YValue4, with the previous close in YModifier.
                        If m_oLineType = LineType.Line Then
                            oDataInfo.YValue = oData.Close
                        Else
                            oDataInfo.YValue = oData.Close
                            oDataInfo.YValue2 = oData.Open
                            oDataInfo.YValue3 = oData.Low
                            oDataInfo.YValue4 = oData.High
                            oDataInfo.YModifier = nPrevClosePrice
                        End If
                    Case IndicatorType.Volume
                        oDataInfo.YValue = oData.Volume
                        ' Setting YValue2 to 0 keeps zero inside the value range that
                        ' LabelBuilder.Calculate finds.
                        oDataInfo.YValue2 = 0
                        ' YModifier equals the volume when the day closed at or above the previous
                        ' close, and volume + 1 otherwise, so a YModifier that differs from YValue
                        ' marks a lower close. For example, volume 5000 with close 9.5 and
                        ' previous close 10 gives 5001.
                        oDataInfo.YModifier = IIf(oData.Close >= nPrevClosePrice, oDataInfo.YValue, oDataInfo.YValue + 1)
                    Case IndicatorType.VolumeAD
                        oDataInfo.YValue = oStockData.GetAccumulatedVolume(nIndex)
                        If m_oLineType <> LineType.Line Then oDataInfo.YValue2 = 0
                    Case IndicatorType.RelativeVolume
                        oDataInfo.YValue = oStockData.GetRelativeVolume(nIndex)
                        oDataInfo.YValue2 = 0
                    Case IndicatorType.MovingAverage
                        If m_oParameters.Count = 1 Then
                            ' Parameter values pass through GetParameterValue, so a setting that
                            ' isn't numeric reaches StockData as 0.
                            oDataInfo.YValue = oStockData.GetMovingAverage(nIndex, GetParameterValue(m_oParameters.Parameter(0).Value))
                            If m_oLineType <> LineType.Line Then oDataInfo.YValue2 = 0
                        End If
                    Case IndicatorType.AvgVolume
                        If m_oParameters.Count = 1 Then
                            oDataInfo.YValue = oStockData.GetAverageVolume(nIndex, GetParameterValue(m_oParameters.Parameter(0).Value))
                            If m_oLineType <> LineType.Line Then oDataInfo.YValue2 = 0
                        End If
                    Case IndicatorType.Stochastic
                        If m_oParameters.Count = 3 Then
                            oDataInfo.YValue = oStockData.GetFastStochastic(nIndex, GetParameterValue(m_oParameters.Parameter(0).Value), GetParameterValue(m_oParameters.Parameter(1).Value))
                            oDataInfo.YValue2 = oStockData.GetSlowStochastic(nIndex, GetParameterValue(m_oParameters.Parameter(0).Value), GetParameterValue(m_oParameters.Parameter(1).Value), GetParameterValue(m_oParameters.Parameter(2).Value))
                            ' YSubValue and YSubValue2 carry the fixed levels 80 and 20. Calculate
                            ' scans these fields, so the axis range includes both levels.
                            oDataInfo.YSubValue = 80
                            oDataInfo.YSubValue2 = 20
                        End If
                    Case IndicatorType.MACD
                        If m_oParameters.Count = 3 Then
                            ' Both lines use the first two parameters. The first call passes 1 as
                            ' its last argument and the second passes the third parameter.
                            oDataInfo.YValue = oStockData.GetMACD(nIndex, GetParameterValue(m_oParameters.Parameter(0).Value), GetParameterValue(m_oParameters.Parameter(1).Value), 1)
                            oDataInfo.YValue2 = oStockData.GetMACD(nIndex, GetParameterValue(m_oParameters.Parameter(0).Value), GetParameterValue(m_oParameters.Parameter(1).Value), GetParameterValue(m_oParameters.Parameter(2).Value))
                        End If
                    Case IndicatorType.MACDHistogram
                        If m_oParameters.Count = 3 Then
                            oDataInfo.YValue = oStockData.GetMACDHistogram(nIndex, GetParameterValue(m_oParameters.Parameter(0).Value), GetParameterValue(m_oParameters.Parameter(1).Value), GetParameterValue(m_oParameters.Parameter(2).Value))
                            oDataInfo.YValue2 = 0
                        End If
                    Case IndicatorType.RSI
                        If m_oParameters.Count = 2 Then
                            oDataInfo.YValue = oStockData.GetFastRSI(nIndex, GetParameterValue(m_oParameters.Parameter(0).Value))
                            oDataInfo.YValue2 = oStockData.GetSlowRSI(nIndex, GetParameterValue(m_oParameters.Parameter(0).Value), GetParameterValue(m_oParameters.Parameter(1).Value))
                            oDataInfo.YSubValue = 80
                            oDataInfo.YSubValue2 = 20
                        End If
                    Case IndicatorType.WilliamsR
                        If m_oParameters.Count = 1 Then
                            oDataInfo.YValue = oStockData.GetWilliamsR(nIndex, GetParameterValue(m_oParameters.Parameter(0).Value))
                            If m_oLineType <> LineType.Line Then oDataInfo.YValue2 = 0
                            ' These reference levels are negative, -20 and -80, unlike the 80 and
                            ' 20 used by Stochastic and RSI.
                            oDataInfo.YSubValue = -20
                            oDataInfo.YSubValue2 = -80
                        End If
                    Case IndicatorType.BollingerBands
                        If m_oParameters.Count = 1 Then
                            Dim oBollingerBand As StockData.BollingerBandData = oStockData.GetBollingerBands(nIndex, GetParameterValue(m_oParameters.Parameter(0).Value))
                            ' A line gets all three bands and a bar gets only high and low. Other
                            ' types reuse the close, open, low, high slot layout of the Price
                            ' case, with the middle band in both of the first two slots.
                            If m_oLineType = LineType.Line Then
                                oDataInfo.YValue = oBollingerBand.High
                                oDataInfo.YValue2 = oBollingerBand.Middle
                                oDataInfo.YValue3 = oBollingerBand.Low
                            Else
                                If m_oLineType = LineType.Bar Then
                                    oDataInfo.YValue = oBollingerBand.High
                                    oDataInfo.YValue2 = oBollingerBand.Low
                                Else
                                    oDataInfo.YValue = oBollingerBand.Middle
                                    oDataInfo.YValue2 = oBollingerBand.Middle
                                    oDataInfo.YValue3 = oBollingerBand.Low
                                    oDataInfo.YValue4 = oBollingerBand.High
                                End If
                            End If
                        End If
                    Case IndicatorType.Analysis
                        If m_oParameters.Count = 1 Then
                            ' Growth is multiplied by 100, so 0.05 shows as 5. YSubValue at 0 adds
                            ' a zero level.
                            oDataInfo.YValue = oStockData.GetGrowth(nIndex, GetParameterValue(m_oParameters.Parameter(0).Value)) * 100
                            oDataInfo.YSubValue = 0
                        End If
                    Case IndicatorType.Projection
                        If m_oParameters.Count = 1 Then
                            oDataInfo.YValue = oStockData.GetGrowthProjection(nIndex, GetParameterValue(m_oParameters.Parameter(0).Value)) * 100
                        End If
                    Case IndicatorType.Fibonacci
                        If m_oLineType = LineType.Line Then
                            ' Fibonacci values use index 0 and nPeriod instead of nIndex, so every
                            ' point gets the same numbers. Each field therefore plots as a flat
                            ' level at ratios 0, 0.236, 0.382, 0.5, 0.618 and 1.
                            oDataInfo.YValue = oStockData.GetFibonacci(0, nPeriod, 0)
                            oDataInfo.YValue2 = oStockData.GetFibonacci(0, nPeriod, 0.236)
                            oDataInfo.YValue3 = oStockData.GetFibonacci(0, nPeriod, 0.382)
                            oDataInfo.YValue4 = oStockData.GetFibonacci(0, nPeriod, 0.5)
                            oDataInfo.YValue5 = oStockData.GetFibonacci(0, nPeriod, 0.618)
                            oDataInfo.YValue6 = oStockData.GetFibonacci(0, nPeriod, 1)
                        Else
                            If m_oLineType = LineType.Bar Then
                                oDataInfo.YValue = oStockData.GetFibonacci(0, nPeriod, 1)
                                oDataInfo.YValue2 = oStockData.GetFibonacci(0, nPeriod, 0)
                            Else
                                ' Other line types place the 0.618, 0.236, 0 and 1 levels in the
                                ' close, open, low and high slots used by Price.
                                oDataInfo.YValue = oStockData.GetFibonacci(0, nPeriod, 0.618)
                                oDataInfo.YValue2 = oStockData.GetFibonacci(0, nPeriod, 0.236)
                                oDataInfo.YValue3 = oStockData.GetFibonacci(0, nPeriod, 0)
                                oDataInfo.YValue4 = oStockData.GetFibonacci(0, nPeriod, 1)
                            End If
                        End If
                End Select
                ' Each point goes to the front, so oChartData ends in the reverse order of
                ' DataList. SetData and GetLegendValue index into that reversed order.
                InsertData(oDataInfo)
                nIndex += 1
            Next
        End Sub

        ''' <summary>
        ''' Both lists are emptied together because SetData refills _oChartData from oChartData only
        ''' when _oChartData is empty; left filled, it would keep the old points.
        ''' </summary>
        Public Sub ClearData()
            _oChartData.Clear()
            oChartData.Clear()
        End Sub

        ''' <summary>
        ''' Appends to the shown list only; _oChartData stays as it is until SetData copies into it.
        ''' </summary>
        Public Sub AddData(ByVal oData As ChartData)
            oChartData.Add(oData)
        End Sub

        ''' <summary>
        ''' Prepends the point; SetIndicatorData relies on this to reverse the record order.
        ''' </summary>
        Public Sub InsertData(ByVal oData As ChartData)
            oChartData.Insert(0, oData)
        End Sub

        ''' <summary>
        ''' Replaces oChartData with the last nPeriod points of _oChartData, merged nSpan at a time.
        ''' Each bucket starts from its first point, adds the Y fields of the rest, divides by nSpan
        ''' and takes the X value of the bucket's last point. YModifier is not merged.
        ''' </summary>
        Public Sub SetData(ByVal nPeriod As Integer, ByVal nSpan As Integer)
            ' When _oChartData is empty, the current points are copied into it first; later calls
            ' with another period or span work from that copy.
            If IsNothing(_oChartData) OrElse _oChartData.Count = 0 Then _oChartData.AddRange(oChartData)

            Dim nDataCount As Integer = _oChartData.Count
            If nDataCount <= 0 Then Exit Sub
            ' Clamps the inputs: a period outside 1 to the point count becomes the count, a span
            ' below 1 becomes 1, and a span above the period becomes the period.
            If nPeriod > nDataCount Or nPeriod <= 0 Then
                nPeriod = nDataCount
            End If
            If nSpan <= 0 Then nSpan = 1
            If nSpan > nPeriod Then nSpan = nPeriod
            oChartData.Clear()
            ' Example: with 10 points, period 6 and span 2, the loop runs from 4 to 8 step 2, so
            ' buckets start at 4, 6 and 8 and cover indices 4 to 9. With period 5 and span 2,
            ' buckets start at 5 and 7 and cover 5 to 8.
            Dim nFromIndex As Integer = nDataCount - nPeriod
            Dim nToIndex As Integer = nDataCount - nSpan
            For nIndex As Integer = nFromIndex To nToIndex Step nSpan
                Dim oSpanData As ChartData = _oChartData(nIndex)
                For nSubIndex As Integer = nIndex + 1 To nIndex + nSpan - 1
                    oSpanData.XValue = _oChartData(nSubIndex).XValue
                    ' Only fields that are numbers in the bucket's first point are summed; a NaN
                    ' in a later point of the bucket turns that sum into NaN.
                    If Not Double.IsNaN(oSpanData.YValue) Then oSpanData.YValue += _oChartData(nSubIndex).YValue
                    If Not Double.IsNaN(oSpanData.YValue2) Then oSpanData.YValue2 += _oChartData(nSubIndex).YValue2
                    If Not Double.IsNaN(oSpanData.YValue3) Then oSpanData.YValue3 += _oChartData(nSubIndex).YValue3
                    If Not Double.IsNaN(oSpanData.YValue4) Then oSpanData.YValue4 += _oChartData(nSubIndex).YValue4
                    If Not Double.IsNaN(oSpanData.YValue5) Then oSpanData.YValue5 += _oChartData(nSubIndex).YValue5
                    If Not Double.IsNaN(oSpanData.YValue6) Then oSpanData.YValue6 += _oChartData(nSubIndex).YValue6
                    If Not Double.IsNaN(oSpanData.YSubValue) Then oSpanData.YSubValue += _oChartData(nSubIndex).YSubValue
                    If Not Double.IsNaN(oSpanData.YSubValue2) Then oSpanData.YSubValue2 += _oChartData(nSubIndex).YSubValue2
                    If Not Double.IsNaN(oSpanData.YSubValue3) Then oSpanData.YSubValue3 += _oChartData(nSubIndex).YSubValue3
                Next

                ' Dividing by nSpan turns each sum into the bucket mean. With span 1 the inner
                ' loop doesn't run and the values pass through unchanged.
                If Not Double.IsNaN(oSpanData.YValue) Then oSpanData.YValue /= nSpan
                If Not Double.IsNaN(oSpanData.YValue2) Then oSpanData.YValue2 /= nSpan
                If Not Double.IsNaN(oSpanData.YValue3) Then oSpanData.YValue3 /= nSpan
                If Not Double.IsNaN(oSpanData.YValue4) Then oSpanData.YValue4 /= nSpan
                If Not Double.IsNaN(oSpanData.YValue5) Then oSpanData.YValue5 /= nSpan
                If Not Double.IsNaN(oSpanData.YValue6) Then oSpanData.YValue6 /= nSpan
                If Not Double.IsNaN(oSpanData.YSubValue) Then oSpanData.YSubValue /= nSpan
                If Not Double.IsNaN(oSpanData.YSubValue2) Then oSpanData.YSubValue2 /= nSpan
                If Not Double.IsNaN(oSpanData.YSubValue3) Then oSpanData.YSubValue3 /= nSpan
                oChartData.Add(oSpanData)
            Next
        End Sub

        ''' <summary>
        ''' Builds legend text for point nIndex of oChartData, such as "A=12.50, B=1,234", with "D="
        ''' and the date in MMM d yyyy form in front when the first label is X. Returns an empty
        ''' string for an index out of range or when there are no labels.
        ''' </summary>
        Public Function GetLegendValue(ByVal nIndex As Integer) As String
            Dim sValue As String = String.Empty
            Dim nLabels As Integer = m_oLegendLabels.Count
            If nIndex < 0 Or nIndex >= oChartData.Count Or nLabels <= 0 Then Return sValue
            Dim nStepIndex As Integer = 0
            Dim oItems As New List(Of Double)

            ' A first label of X, in any case, stands for the date. It adds the date prefix and a
            ' -1 placeholder so that oItems(n) lines up with m_oLegendLabels(n), and the loop then
            ' starts at 1.
            If String.Compare(m_oLegendLabels(0), "X", True) = 0 Then
                sValue = "D=" & oChartData(nIndex).XValue.ToString("MMM d yyyy") & ", "
                oItems.Add(-1)
                nStepIndex = 1
            End If

            ' Y fields are added in order, one more for each label past the first.
            oItems.Add(oChartData(nIndex).YValue)
            If nLabels > 1 Then oItems.Add(oChartData(nIndex).YValue2)
            If nLabels > 2 Then oItems.Add(oChartData(nIndex).YValue3)
            If nLabels > 3 Then oItems.Add(oChartData(nIndex).YValue4)
            If nLabels > 4 Then oItems.Add(oChartData(nIndex).YValue5)
            If nLabels > 5 Then oItems.Add(oChartData(nIndex).YValue6)

            ' NaN values are skipped entirely. Label names are written only when there is more
            ' than one label, so a series with one label shows the bare number. Values of 1000 or
            ' more in size lose their decimals: 1234.56 gives 1,235 and 12.3 gives 12.30.
            For n As Integer = nStepIndex To nLabels - 1
                Dim nValue As Double = CDbl(oItems(n))
                If Not Double.IsNaN(nValue) Then
                    If nLabels > 1 Then sValue += m_oLegendLabels(n) & "="
                    If Math.Abs(nValue) >= 1000 Then
                        sValue += FormatValue(nValue, 0) & ", "
                    Else
                        sValue += FormatValue(nValue) & ", "
                    End If
                End If
            Next
            ' Trim removes the trailing space and then the trailing comma left by the last ", ".
            Return sValue.Trim().Trim(New Char() {","c})
        End Function

#End Region

#Region " Private Functions "

        ''' <summary>
        ''' Settings arrive as Object. A numeric value is converted with CInt, which rounds halves
        ''' to even, so "14" gives 14 and 2.5 gives 2; anything else gives 0.
        ''' </summary>
        Private Function GetParameterValue(ByVal oValue As Object) As Integer
            If IsNumeric(oValue) Then
                Return CInt(oValue)
            End If
            Return 0
        End Function

        ''' <summary>
        ''' Builds a custom numeric format with thousands separators and nDecimals fixed decimals: 2
        ''' gives "#,0.00" and 0 gives "#,0". The currency flag puts "$" in front.
        ''' </summary>
        Private Function FormatValue(ByVal oValue As Double, Optional ByVal nDecimals As Integer = 2, Optional ByVal bIsCurrency As Boolean = False) As String
            Dim sValue As String = ""
            Dim sFormat As String = "#,0"
            If nDecimals > 0 Then
                sFormat &= "."
                For n As Integer = 0 To nDecimals - 1
                    sFormat &= "0"
                Next
            End If
            sValue = oValue.ToString(sFormat)
            If (bIsCurrency) Then sValue = "$" & sValue
            Return sValue
        End Function

#End Region

    End Class

    Partial Private Class LabelBuilder

#Region " Private Constants "

        ''' <summary>
        ''' Highest number of Y divisions Load tries; it counts down from here to the first set
        ''' whose labels fit.
        ''' </summary>
        Private Const m_nMaxYLabels As Integer = 20

#End Region

#Region " Private Globals "

        ''' <summary>
        ''' The Data setter swaps in the caller's list, and AddData and ClearData then act on that
        ''' list.
        ''' </summary>
        Private m_oData As New List(Of ChartData)
        Private m_fXLabelFont As Font
        Private m_fYLabelFont As Font
        ''' <summary>
        ''' Low and High hold the raw extremes of the data, and Min and Max hold the rounded axis
        ''' bounds. Each starts at the opposite extreme, so the first number seen replaces it.
        ''' </summary>
        Private m_nLowValue As Double = Double.MaxValue
        Private m_nHighValue As Double = Double.MinValue
        Private m_nMinValue As Double = Double.MaxValue
        Private m_nMaxValue As Double = Double.MinValue
        Private oYLabels As New List(Of YLabel)
        Private oXLabels As New List(Of XLabel)
        ''' <summary>
        ''' Axis sizes in the units MeasureString returns; Reset and Load set them back to 0.
        ''' </summary>
        Private m_nYAxisWidth As Double = 0
        Private m_nXAxisHeight As Double = 0
        Private m_nDataCount As Integer = 0

#End Region

#Region " Public Methods "

        Public Property Data() As List(Of ChartData)
            Get
                Return m_oData
            End Get
            Set(ByVal value As List(Of ChartData))
                m_oData = value
            End Set
        End Property

        Public Property XLabelFont() As Font
            Get
                Return m_fXLabelFont
            End Get
            Set(ByVal value As Font)
                m_fXLabelFont = value
            End Set
        End Property

        Public Property YLabelFont() As Font
            Get
                Return m_fYLabelFont
            End Get
            Set(ByVal value As Font)
                m_fYLabelFont = value
            End Set
        End Property

        Public Property DataCount() As Integer
            Get
                Return m_nDataCount
            End Get
            Set(ByVal value As Integer)
                m_nDataCount = value
            End Set
        End Property

        ''' <summary>
        ''' Settable so a caller can seed the range. Calculate only widens it, so preset values stay
        ''' in the result.
        ''' </summary>
        Public Property LowValue() As Double
            Get
                Return m_nLowValue
            End Get
            Set(ByVal value As Double)
                m_nLowValue = value
            End Set
        End Property

        Public Property HighValue() As Double
            Get
                Return m_nHighValue
            End Get
            Set(ByVal value As Double)
                m_nHighValue = value
            End Set
        End Property

        ''' <summary>
        ''' Holds Double.MaxValue until Calculate has found at least one number.
        ''' </summary>
        Public ReadOnly Property MinValue() As Double
            Get
                Return m_nMinValue
            End Get
        End Property

        Public ReadOnly Property MaxValue() As Double
            Get
                Return m_nMaxValue
            End Get
        End Property

        ''' <summary>
        ''' Load replaces this list object instead of refilling it, so read the property again after
        ''' each Load rather than keeping the old reference.
        ''' </summary>
        Public ReadOnly Property YLabels() As List(Of YLabel)
            Get
                Return oYLabels
            End Get
        End Property

        Public ReadOnly Property XLabels() As List(Of XLabel)
            Get
                Return oXLabels
            End Get
        End Property

        Public ReadOnly Property YAxisWidth() As Double
            Get
                Return m_nYAxisWidth
            End Get
        End Property

        Public ReadOnly Property XAxisHeight() As Double
            Get
                Return m_nXAxisHeight
            End Get
        End Property

        ''' <summary>
        ''' Reset and ClearData are needed before reusing the builder because Calculate only widens
        ''' Low and High.
        ''' </summary>
        Public Sub Initialize()
            Reset()
            ClearData()
        End Sub

        Public Sub Reset()
            m_nLowValue = Double.MaxValue
            m_nHighValue = Double.MinValue
            m_nMinValue = Double.MaxValue
            m_nMaxValue = Double.MinValue
            m_nYAxisWidth = 0
            m_nXAxisHeight = 0
        End Sub

        Public Sub ClearData()
            m_oData.Clear()
        End Sub

        Public Sub AddData(ByVal oData As ChartData)
            m_oData.Add(oData)
        End Sub

        Public Sub AddDataList(ByVal oData As List(Of ChartData))
            m_oData.AddRange(oData)
        End Sub

        ''' <summary>
        ''' Scans every Y and sub-value field of each point, but not YModifier, and skips NaN while
        ''' widening Low and High. Values from earlier calls stay unless Reset runs first.
        ''' </summary>
        Public Sub Calculate()
            For Each oData As ChartData In m_oData
                If Not IsNothing(oData.YValue) AndAlso Not Double.IsNaN(oData.YValue) Then
                    If oData.YValue < m_nLowValue Then m_nLowValue = oData.YValue
                    If oData.YValue > m_nHighValue Then m_nHighValue = oData.YValue
                End If

                If Not IsNothing(oData.YValue2) AndAlso Not Double.IsNaN(oData.YValue2) Then
                    If oData.YValue2 < m_nLowValue Then m_nLowValue = oData.YValue2
                    If oData.YValue2 > m_nHighValue Then m_nHighValue = oData.YValue2
                End If

                If Not IsNothing(oData.YValue3) AndAlso Not Double.IsNaN(oData.YValue3) Then
                    If oData.YValue3 < m_nLowValue Then m_nLowValue = oData.YValue3
                    If oData.YValue3 > m_nHighValue Then m_nHighValue = oData.YValue3
                End If

                If Not IsNothing(oData.YValue4) AndAlso Not Double.IsNaN(oData.YValue4) Then
                    If oData.YValue4 < m_nLowValue Then m_nLowValue = oData.YValue4
                    If oData.YValue4 > m_nHighValue Then m_nHighValue = oData.YValue4
                End If

                If Not IsNothing(oData.YValue5) AndAlso Not Double.IsNaN(oData.YValue5) Then
                    If oData.YValue5 < m_nLowValue Then m_nLowValue = oData.YValue5
                    If oData.YValue5 > m_nHighValue Then m_nHighValue = oData.YValue5
                End If

                If Not IsNothing(oData.YValue6) AndAlso Not Double.IsNaN(oData.YValue6) Then
                    If oData.YValue6 < m_nLowValue Then m_nLowValue = oData.YValue6
                    If oData.YValue6 > m_nHighValue Then m_nHighValue = oData.YValue6
                End If

                If Not IsNothing(oData.YSubValue) AndAlso Not Double.IsNaN(oData.YSubValue) Then
                    If oData.YSubValue < m_nLowValue Then m_nLowValue = oData.YSubValue
                    If oData.YSubValue > m_nHighValue Then m_nHighValue = oData.YSubValue
                End If

                If Not IsNothing(oData.YSubValue2) AndAlso Not Double.IsNaN(oData.YSubValue2) Then
                    If oData.YSubValue2 < m_nLowValue Then m_nLowValue = oData.YSubValue2
                    If oData.YSubValue2 > m_nHighValue Then m_nHighValue = oData.YSubValue2
                End If

                If Not IsNothing(oData.YSubValue3) AndAlso Not Double.IsNaN(oData.YSubValue3) Then
                    If oData.YSubValue3 < m_nLowValue Then m_nLowValue = oData.YSubValue3
                    If oData.YSubValue3 > m_nHighValue Then m_nHighValue = oData.YSubValue3
                End If
            Next

            ' When no number was found, Min and Max keep their start values.
            If m_nLowValue = Double.MaxValue Or m_nHighValue = Double.MinValue Then Exit Sub

            ' Low is passed to Round with False and High with True, both with the value from
            ' GetModifier, to get the axis bounds.
            Dim nModifier As Double = GetModifier(m_nLowValue, m_nHighValue)
            m_nMinValue = Round(m_nLowValue, nModifier, False)
            m_nMaxValue = Round(m_nHighValue, nModifier, True)
            ' Equal bounds, such as a flat series at 50, get 0.001 added so the axis has a
            ' non-zero span and GetYLabels yields distinct values.
            If m_nMinValue = m_nMaxValue Then
                m_nMaxValue += 0.001
            End If
        End Sub

        ''' <summary>
        ''' Reserves axis space from sample text instead of the real labels: the width of a
        ''' formatted -999999.99 and the height of "ABC". Sizes only grow here; Reset brings them
        ''' back to 0.
        ''' </summary>
        Public Sub CalculateAxis(ByRef oGraphics As Graphics)
            Dim nWidth As Double = 0
            Dim nHeight As Double = 0
            If Not IsNothing(m_fYLabelFont) Then
                nWidth = oGraphics.MeasureString(Format(-999999.99, "", False), m_fYLabelFont).Width
            End If
            If Not IsNothing(m_fXLabelFont) Then
                nHeight = oGraphics.MeasureString("ABC", m_fXLabelFont).Height
            End If
            If nWidth > m_nYAxisWidth Then
                m_nYAxisWidth = nWidth
            End If
            If nHeight > m_nXAxisHeight Then
                m_nXAxisHeight = nHeight
            End If
        End Sub

        ''' <summary>
        ''' Runs Calculate first. For Y labels it tries 20 divisions down to 0 and keeps the first
        ''' set whose stacked heights fit oRect. Zero divisions give an empty list of height 0, so a
        ''' rectangle too short for any labels ends with none.
        ''' </summary>
        Public Sub Load(ByRef oGraphics As Graphics, ByVal oRect As RectangleF)
            Calculate()
            If Not IsNothing(m_fYLabelFont) Then
                oYLabels.Clear()
                m_nYAxisWidth = 0
                For n As Integer = m_nMaxYLabels To 0 Step -1
                    Dim oItems As List(Of YLabel) = GetYLabels(n, oRect)
                    Dim nWidth As Double = 0
                    Dim nHeight As Double = 0
                    For Each oItem As YLabel In oItems
                        Dim oSize As SizeF = oGraphics.MeasureString(oItem.Title, m_fYLabelFont)
                        nHeight += oSize.Height
                        If oSize.Width > nWidth Then
                            nWidth = oSize.Width
                        End If
                    Next
                    If nHeight <= oRect.Height Then
                        m_nYAxisWidth = nWidth
                        oYLabels = oItems
                        Exit For
                    End If
                Next
            End If

            If Not IsNothing(m_fXLabelFont) Then
                oXLabels.Clear()
                m_nXAxisHeight = 0
                ' The set from GetXLabels(False) is kept if its summed title widths fit oRect.
                ' Otherwise the set from GetXLabels(True) is tried, and if that doesn't fit
                ' either, the list stays empty and XAxisHeight stays 0.
                Dim oItems As List(Of XLabel) = GetXLabels(False, oRect)
                Dim nWidth As Double = 0
                Dim nHeight As Double = 0
                For Each oItem As XLabel In oItems
                    Dim oSize As SizeF = oGraphics.MeasureString(oItem.Title, m_fXLabelFont)
                    nWidth += oSize.Width
                    If oSize.Height > nHeight Then
                        nHeight = oSize.Height
                    End If
                Next
                If nWidth <= oRect.Width Then
                    m_nXAxisHeight = nHeight
                    oXLabels = oItems
                Else
                    oItems = GetXLabels(True, oRect)
                    nWidth = 0
                    nHeight = 0
                    For Each oItem As XLabel In oItems
                        Dim oSize As SizeF = oGraphics.MeasureString(oItem.Title, m_fXLabelFont)
                        nWidth += oSize.Width
                        If oSize.Height > nHeight Then
                            nHeight = oSize.Height
                        End If
                    Next
                    If nWidth <= oRect.Width Then
                        m_nXAxisHeight = nHeight
                        oXLabels = oItems
                    End If
                End If
            End If
        End Sub

#End Region

#Region " Private Methods "

        ''' <summary>
        ''' Makes nCount + 1 labels from MinValue upward in equal steps to MaxValue, placed bottom
        ''' to top over oRect. With min 0, max 100, count 4 and height 200, the values 0, 25, 50, 75
        ''' and 100 sit at Bottom, Bottom - 50 and so on up to Bottom - 200, the top.
        ''' </summary>
        Private Function GetYLabels(ByVal nCount As Integer, ByVal oRect As RectangleF) As List(Of YLabel)
            Dim oItems As New List(Of YLabel)
            If nCount <= 0 Then Return oItems
            Dim nStep As Double = (m_nMaxValue - m_nMinValue) / nCount
            Dim nModifiedValue As Double = GetModifiedValue(nStep, m_nMaxValue)
            Dim nYStep As Double = oRect.Height / nCount
            Dim nValue As Double = m_nMinValue
            Dim sFormat As String = ""
            Dim bIsCurrency As Boolean = False
            ' The number of decimals depends on GetModifiedValue of the step and the maximum: two
            ' below 1, one below 10, none otherwise. The two smaller cases also pass the currency
            ' flag to Format.
            If nModifiedValue < 1 Then
                sFormat = "#,0.00"
                bIsCurrency = True
            ElseIf nModifiedValue < 10 Then
                sFormat = "#,0.0"
                bIsCurrency = True
            Else
                sFormat = "#,0"
            End If
            For n As Integer = 0 To nCount
                Dim oItem As New YLabel
                oItem.Value = nValue
                oItem.Title = Format(oItem.Value, sFormat, bIsCurrency)
                oItem.Y = oRect.Bottom - (nYStep * n)
                ' Only the first and last labels, at the bottom and top edges, are flagged IsAxis.
                oItem.IsAxis = IIf(n = 0 Or n = nCount, True, False)
                oItems.Add(oItem)
                ' Values build up by adding nStep each time, so the last one can differ from
                ' MaxValue by rounding error.
                nValue += nStep
            Next
            Return oItems
        End Function

#End Region

    End Class

End Class
