' Defines the chart's line enums, its per-point data record, the label-building helpers and the
' Indicator settings class. GetXLabels walks the first m_nDataCount points of m_oData from left to
' right. It puts a month label where the month number changes and, when asked, day labels spaced
' seven points apart. Round, GetModifier, GetModifiedValue, Format and GetTickCount are numeric
' helpers for axis steps and for short K/M/B/T text. Setting Indicator.Type resets the other
' settings to defaults and then applies that type's own settings, so any values set before Type
' are lost.
Option Explicit On

Imports System.Windows.Forms
Imports ZalvaRo.Objects

Partial Public Class Chart
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Members start at 1, so an uninitialised variable holding 0 matches none of them; that is why
    ''' the fields below are always given an explicit starting value.
    ''' </summary>
    Public Enum LineStyle
        None = 1
        Solid = 2
        Dotted = 3
        Dashed = 4
    End Enum

    ''' <summary>
    ''' Like LineStyle, numbering starts at 1, so 0 is not a valid member.
    ''' </summary>
    Public Enum LineType
        None = 1
        Line = 2
        Bar = 3
        HighLow = 4
        Candlestick = 5
    End Enum

    ''' <summary>
    ''' One chart point keyed by date. GetXLabels reads only XValue; the Y fields are plain storage
    ''' whose use is set by the code that fills and draws them.
    ''' </summary>
    Public Structure ChartData
        Public XValue As Date
        Public YValue As Double
        Public YValue2 As Double
        Public YValue3 As Double
        Public YValue4 As Double
        Public YValue5 As Double
        Public YValue6 As Double
        Public YSubValue As Double
        Public YSubValue2 As Double
        Public YSubValue3 As Double
        Public YModifier As Double
    End Structure

    Partial Private Class LabelBuilder
        ''' <summary>
        ''' A label on the horizontal axis. X is the pixel position inside the plot rectangle,
        ''' IsMonth separates a month-name label from a day-number label, and IsAxis marks a label
        ''' that sits on the left or right edge.
        ''' </summary>
        Structure XLabel
            Dim Value As Date
            Dim Title As String
            Dim IsAxis As Boolean
            Dim IsMonth As Boolean
            Dim X As Double
        End Structure

        ''' <summary>
        ''' The vertical-axis counterpart of XLabel, positioned by Y.
        ''' </summary>
        Structure YLabel
            Dim Value As Double
            Dim Title As String
            Dim IsAxis As Boolean
            Dim Y As Double
        End Structure

        ''' <summary>
        ''' Builds the month and day labels for the points drawn across oRect. It returns an empty
        ''' list when m_oData is empty, and as a side effect it may lower m_nDataCount.
        ''' </summary>
        Private Function GetXLabels(ByVal bMonthsOnly As Boolean, ByVal oRect As RectangleF) As List(Of XLabel)
            Dim oLabels As New List(Of XLabel)

            If (m_oData.Count > 0) Then
                ' Clamps m_nDataCount to the data actually held, and treats zero or a negative
                ' value as "all points". The field itself is changed, so later callers see the
                ' clamped value.
                If (m_oData.Count < m_nDataCount) Or (m_nDataCount <= 0) Then
                    m_nDataCount = m_oData.Count
                End If

                ' Horizontal spacing per point. For example, a 600-pixel-wide rectangle holding
                ' 120 points gives 5, so point 10 is drawn at Left + 50.
                Dim nLastPosX As Double = CDbl(oRect.Width) / CDbl(m_nDataCount)

                Dim nOldMonth As Integer = 0
                Dim bFirstLabel As Boolean = True
                For nIndex As Integer = 0 To (m_nDataCount - 1)
                    Dim dLabelDate As DateTime = Nothing
                    ' XValue is typed Date, so IsDate passes for it. A point left at the default
                    ' date stays equal to Nothing (the minimum date) and is skipped by the test
                    ' below.
                    If (IsDate(m_oData(nIndex).XValue) = True) Then dLabelDate = DirectCast(m_oData(nIndex).XValue, DateTime)

                    ' Only the month number is compared, not the year. Because nOldMonth starts at
                    ' 0, the first point with a real date always opens a month.
                    If (dLabelDate <> Nothing) AndAlso (dLabelDate.Month <> nOldMonth) Then
                        Dim oLabel As New XLabel
                        oLabel.Value = dLabelDate
                        oLabel.Title = dLabelDate.ToString("MMM")
                        oLabel.X = oRect.Left + (nLastPosX * nIndex)
                        ' With this formula the point at index 0 lands exactly on Left, so it is
                        ' always flagged as an axis label.
                        oLabel.IsAxis = (oLabel.X <= oRect.Left) Or (oLabel.X >= oRect.Right)
                        oLabel.IsMonth = True

                        ' The value 7 is used twice: as the point spacing between day labels, and
                        ' as the minimum index a first month label needs before it is kept.
                        Const m_dMinWidth As Double = 7

                        Dim nDayCount As Integer = 0
                        Dim nIndexEx As Integer
                        If (bMonthsOnly = False) Then
                            Dim nSkip As Double = 0
                            ' The day scan looks at no more than m_nMaxYLabels points from the
                            ' start of the month, capped at the end of the data.
                            nIndexEx = (nIndex + m_nMaxYLabels)
                            If (nIndexEx > m_nDataCount) Then nIndexEx = m_nDataCount
                            For nIndexCurrent As Integer = nIndex To (nIndexEx - 1)
                                Dim dLabelDayDate As DateTime = Nothing
                                If (IsDate(m_oData(nIndexCurrent).XValue) = True) Then dLabelDayDate = DirectCast(m_oData(nIndexCurrent).XValue, DateTime)

                                ' Stops at the first point that belongs to another month, so day
                                ' labels never cross into the next month.
                                If (dLabelDayDate.Month <> dLabelDate.Month) Then Exit For
                                nDayCount += 1

                                ' nSkip counts points since the last day label. It reaches 7 at
                                ' offsets 7, 14, 21 and so on from the month's first point, so the
                                ' first day of the month never gets a day label; the month label
                                ' stands in for it.
                                If (nSkip >= m_dMinWidth) Then
                                    Dim oLabelEx As New XLabel
                                    oLabelEx.Value = dLabelDayDate
                                    ' Going through CInt removes the leading zero, so "05" becomes
                                    ' "5".
                                    oLabelEx.Title = CInt(dLabelDayDate.ToString("dd")).ToString
                                    oLabelEx.X = oRect.Left + (nLastPosX * nIndexCurrent)
                                    oLabelEx.IsAxis = (oLabelEx.X <= oRect.Left) Or (oLabelEx.X >= oRect.Right)
                                    oLabelEx.IsMonth = False
                                    oLabels.Add(oLabelEx)
                                    nSkip = 0
                                End If
                                nSkip += 1
                            Next
                        End If

                        ' The day labels of a month are added before its month label, so the list
                        ' is not in X order. The first month label is dropped when it falls within
                        ' the first seven points, which keeps a short leading month from crowding
                        ' the axis; every later month label is kept.
                        If ((Not bFirstLabel) Or (nIndex >= m_dMinWidth)) Then oLabels.Add(oLabel)
                        ' Updated even when the first month label was dropped, so its remaining
                        ' points do not start a new month.
                        nOldMonth = dLabelDate.Month
                        bFirstLabel = False
                    End If
                Next
            End If

            Return oLabels
        End Function

        ''' <summary>
        ''' Moves nValue to a multiple of nModifier. VB's Mod keeps the sign of the dividend. With a
        ''' step of 50, rounding up gives 123 to 150 and -123 to -100 (towards zero); rounding down
        ''' gives 123 to 100 and -123 to -150. Exact multiples are returned unchanged.
        ''' </summary>
        Private Function Round(ByVal nValue As Double, ByVal nModifier As Double, Optional ByVal bUp As Boolean = True) As Double
            Dim nDiff As Double = (nValue Mod nModifier)
            If (nDiff <> 0) Then
                If bUp Then
                    If (nValue >= 0) Then
                        nValue += (nModifier - nDiff)
                    Else
                        nValue -= nDiff
                    End If
                Else
                    If (nValue >= 0) Then
                        nValue -= nDiff
                    Else
                        nValue -= (nModifier + nDiff)
                    End If
                End If
            End If

            Return nValue
        End Function

        ''' <summary>
        ''' Only the magnitude of nHigh decides the result. The step starts at 0.1 and is multiplied
        ''' by ten until it reaches nHigh, and a hundredth of that step is returned. For example,
        ''' 345 stops at 1000 and gives 10, while 0.05 stops at 0.1 and gives 0.001. After fifteen
        ''' multiplications the step stops at 1E14, so the result never goes above 1E12.
        ''' </summary>
        Public Function GetModifier(ByVal nLow As Double, ByVal nHigh As Double) As Double
            nLow = Math.Abs(nLow)
            nHigh = Math.Abs(nHigh)

            Dim nMax As Double = nHigh
            Dim nStep As Double = 0.1
            For nIndex As Integer = 1 To 15
                If (nMax <= nStep) Then Exit For
                nStep *= 10
            Next

            Return (nStep / 100)
        End Function

        ''' <summary>
        ''' Scales nValue by the thousands unit that nHigh falls into, using the same thresholds as
        ''' Format. This puts every axis value in the high value's unit; for example, with nHigh at
        ''' 2,500,000 the value 750,000 becomes 0.75.
        ''' </summary>
        Public Function GetModifiedValue(ByVal nValue As Double, ByVal nHigh As Double) As Double
            If (Math.Abs(nHigh) >= 1000000000000) Then
                nValue /= 1000000000000
            ElseIf (Math.Abs(nHigh) >= 1000000000) Then
                nValue /= 1000000000
            ElseIf (Math.Abs(nHigh) >= 1000000) Then
                nValue /= 1000000
            ElseIf (Math.Abs(nHigh) >= 1000) Then
                nValue /= 1000
            End If

            Return nValue
        End Function

        ''' <summary>
        ''' Divides by the largest unit the value reaches and appends K, M, B or T. With the default
        ''' "#,0.00" format, 1,234,567 becomes "1.23M" and 999 stays "999.00". Number formatting
        ''' follows the current culture.
        ''' </summary>
        Private Function Format(ByVal nValue As Double, Optional ByVal sStr As String = "", Optional ByVal bTrimDecimals As Boolean = False) As String
            Dim szFormat As String = sStr
            If (String.IsNullOrEmpty(sStr) = True) Then szFormat = "#,0.00"

            Dim szModifier As String = ""
            If (Math.Abs(nValue) >= 1000000000000) Then
                nValue /= 1000000000000
                szModifier = "T"
            ElseIf (Math.Abs(nValue) >= 1000000000) Then
                nValue /= 1000000000
                szModifier = "B"
            ElseIf (Math.Abs(nValue) >= 1000000) Then
                nValue /= 1000000
                szModifier = "M"
            ElseIf (Math.Abs(nValue) >= 1000) Then
                nValue /= 1000
                szModifier = "K"
            End If

            ' Strips trailing zeros and then a trailing period from the formatted number, so
            ' "1.50" becomes "1.5" and "2.00" becomes "2". The unit suffix is added after the
            ' trim, so it is not affected.
            If bTrimDecimals Then
                Return (nValue.ToString(szFormat).Trim.TrimEnd("0"c).TrimEnd("."c) & szModifier)
            Else
                Return (nValue.ToString(szFormat).Trim & szModifier)
            End If
        End Function

        ''' <summary>
        ''' Returns the smallest divisor of nCount from 3 up to nCount - 1. For example, 12 gives 3,
        ''' 10 gives 5, and 7 or 4 give 0 because they have no such divisor.
        ''' </summary>
        Private Function GetTickCount(ByVal nCount As Integer) As Integer
            Dim nSkip As Integer = 0
            For nIndex As Integer = 3 To (nCount - 1)
                Dim nTest As Integer = (nCount Mod nIndex)
                If (nTest = 0) Then
                    nSkip = nIndex
                    Exit For
                End If
            Next

            Return nSkip
        End Function
    End Class

    ''' <summary>
    ''' Holds the settings of one plotted series: its name and titles, drawing style, value range,
    ''' grouping, parameters and legend letters. Assigning Type fills all of these in one step.
    ''' </summary>
    Public Class Indicator
        Public Enum IndicatorType
            None = 1
            Price = 2
            Volume = 3
            MovingAverage = 4
            AvgVolume = 5
            RelativeVolume = 6
            VolumeAD = 7
            Stochastic = 8
            MACD = 9
            MACDHistogram = 10
            RSI = 11
            WilliamsR = 12
            BollingerBands = 13
            Fibonacci = 14
            Analysis = 15
            Projection = 16
        End Enum

        Private m_sName As String = ""
        Private m_sTitle As String = ""
        Private m_sTitleEx As String = ""
        Private m_oType As IndicatorType = IndicatorType.None
        Private m_oClass As Investor.Class = Investor.Class.Beginner

        Private m_oLineType As LineType = LineType.None
        Private m_oLineStyle As LineStyle = LineStyle.Solid
        Private m_nWidth As Integer = 0
        Private m_clrColor As Color = Color.Transparent
        Private m_clrColor2 As Color = Color.Transparent

        Private m_oSubLineStyle As LineStyle = LineStyle.None
        Private m_clrSubLineColor As Color = Color.Transparent
        Private m_nSubLineWidth As Integer = 0

        ''' <summary>
        ''' Both values stay NaN unless a type sets a fixed scale, as Stochastic and RSI (0 to 100)
        ''' and Williams %R (-100 to 0) do.
        ''' </summary>
        Private m_nMinValue As Double = Double.NaN
        Private m_nMaxValue As Double = Double.NaN
        Private m_bIsGroup As Boolean = False
        Private m_oParameters As New ParameterList("")

        ''' <summary>
        ''' Holds one short label per drawn series. Price adds five, the group types add two or
        ''' three, single-series types add one, and Fibonacci adds none.
        ''' </summary>
        Private m_oLegendLabels As New List(Of String)

        Public Property Name() As String
            Get
                Return m_sName
            End Get
            Set(ByVal value As String)
                m_sName = value
            End Set
        End Property

        Public Property Title() As String
            Get
                Return m_sTitle
            End Get
            Set(ByVal value As String)
                m_sTitle = value
            End Set
        End Property

        Public Property TitleEx() As String
            Get
                Return m_sTitleEx
            End Get
            Set(ByVal value As String)
                m_sTitleEx = value
            End Set
        End Property

        Public Property Type() As IndicatorType
            Get
                Return m_oType
            End Get
            Set(ByVal value As IndicatorType)
                ' The order here matters: first every setting is reset, then the chosen type
                ' overrides only what differs from those defaults. Types not listed, such as None,
                ' keep the plain defaults with a solid black one-pixel line.
                m_oType = value

                [Class] = Investor.Class.Beginner
                Name = ""
                Title = ""
                TitleEx = ""
                LineType = LineType.Line
                LineStyle = LineStyle.Solid
                Color = Color.Black
                Color2 = Color.Transparent
                ' Width is set after LineType is reset to Line, so it takes effect. A case that
                ' later switches to Bar zeroes it again through the LineType setter, so Volume,
                ' RelativeVolume and MACDHistogram end with a width of 0.
                Width = 1
                SubLineStyle = LineStyle.Dashed
                SubLineColor = Color.Gray
                SubLineWidth = 1
                MinValue = Double.NaN
                MaxValue = Double.NaN
                IsGroup = False
                ' The existing list is emptied in place rather than replaced, so a caller holding
                ' the Parameters object sees it cleared.
                ClearParameters()
                m_oLegendLabels.Clear()

                Select Case m_oType
                    Case IndicatorType.Price
                        Name = "Price"
                        Title = "Price"
                        LineType = LineType.Candlestick
                        Color2 = Color.Red
                        m_oLegendLabels.Add("X")
                        m_oLegendLabels.Add("C")
                        m_oLegendLabels.Add("O")
                        m_oLegendLabels.Add("L")
                        m_oLegendLabels.Add("H")
                    Case IndicatorType.Volume
                        Name = "Volume"
                        Title = "Volume"
                        LineType = LineType.Bar
                        Color = Color.Blue
                        m_oLegendLabels.Add("N")
                    Case IndicatorType.VolumeAD
                        Name = "VolumeAD"
                        Title = "Volume Accumulation/Distribution"
                        Color = Color.Green
                        Color2 = Color.Red
                        [Class] = Investor.Class.Intermediate
                        m_oLegendLabels.Add("N")
                    Case IndicatorType.RelativeVolume
                        Name = "RelVol"
                        Title = "Relative Volume"
                        LineType = LineType.Bar
                        Color = Color.Green
                        Color2 = Color.Red
                        [Class] = Investor.Class.Intermediate
                        m_oLegendLabels.Add("N")
                    Case IndicatorType.MovingAverage
                        ' Each parameter is added with its name, a default value and its value
                        ' type. The values added here are what ParamsToString later shows in
                        ' TitleEx.
                        AddParameter(New ParameterItem("Period", CInt(50), GetType(Integer)))
                        Name = "MovAvg"
                        Title = "Moving Average"
                        Color = Color.Orange
                        m_oLegendLabels.Add("N")
                    Case IndicatorType.AvgVolume
                        AddParameter(New ParameterItem("Period", CInt(50), GetType(Integer)))
                        Name = "AvgVol"
                        Title = "Average Volume"
                        Color = Color.Orange
                        m_oLegendLabels.Add("N")
                    Case IndicatorType.Stochastic
                        AddParameter(New ParameterItem("Period", CInt(14), GetType(Integer)))
                        AddParameter(New ParameterItem("Smoothing1", CInt(3), GetType(Integer)))
                        AddParameter(New ParameterItem("Smoothing2", CInt(3), GetType(Integer)))
                        Name = "Stochastic"
                        Title = "Stochastic"
                        Color = Color.Blue
                        Color2 = Color.Red
                        SubLineStyle = LineStyle.Dashed
                        SubLineWidth = 1
                        MinValue = 0
                        MaxValue = 100
                        IsGroup = True
                        [Class] = Investor.Class.Advanced
                        m_oLegendLabels.Add("F")
                        m_oLegendLabels.Add("S")
                    Case IndicatorType.MACD
                        AddParameter(New ParameterItem("MA1", CInt(12), GetType(Integer)))
                        AddParameter(New ParameterItem("MA2", CInt(26), GetType(Integer)))
                        AddParameter(New ParameterItem("Smoothing", CInt(9), GetType(Integer)))
                        Name = "MACD"
                        Title = "MACD"
                        Color = Color.Blue
                        Color2 = Color.Red
                        IsGroup = True
                        [Class] = Investor.Class.Advanced
                        m_oLegendLabels.Add("F")
                        m_oLegendLabels.Add("S")
                    Case IndicatorType.MACDHistogram
                        AddParameter(New ParameterItem("MA1", CInt(12), GetType(Integer)))
                        AddParameter(New ParameterItem("MA2", CInt(26), GetType(Integer)))
                        AddParameter(New ParameterItem("Smoothing", CInt(9), GetType(Integer)))
                        Name = "MACDHistogram"
                        Title = "MACD Histogram"
                        LineType = LineType.Bar
                        Color = Color.Blue
                        Color2 = Color.Red
                        [Class] = Investor.Class.Advanced
                        m_oLegendLabels.Add("N")
                    Case IndicatorType.WilliamsR
                        AddParameter(New ParameterItem("Period", CInt(14), GetType(Integer)))
                        Name = "WilliamsR"
                        Title = "Williams %R"
                        Color = Color.Blue
                        SubLineStyle = LineStyle.Dashed
                        SubLineWidth = 1
                        MinValue = -100
                        MaxValue = 0
                        [Class] = Investor.Class.Advanced
                        m_oLegendLabels.Add("N")
                    Case IndicatorType.RSI
                        AddParameter(New ParameterItem("Period", CInt(14), GetType(Integer)))
                        AddParameter(New ParameterItem("Smoothing", CInt(3), GetType(Integer)))
                        Name = "RSI"
                        Title = "RSI"
                        Color = Color.Blue
                        Color2 = Color.Red
                        SubLineStyle = LineStyle.Dashed
                        SubLineWidth = 1
                        MinValue = 0
                        MaxValue = 100
                        IsGroup = True
                        [Class] = Investor.Class.Advanced
                        m_oLegendLabels.Add("F")
                        m_oLegendLabels.Add("S")
                    Case IndicatorType.BollingerBands
                        AddParameter(New ParameterItem("Period", CInt(20), GetType(Integer)))
                        Name = "BollingerBands"
                        Title = "Bollinger Bands"
                        Color = Color.Green
                        IsGroup = True
                        [Class] = Investor.Class.Advanced
                        m_oLegendLabels.Add("T")
                        m_oLegendLabels.Add("M")
                        m_oLegendLabels.Add("B")
                    Case IndicatorType.Fibonacci
                        Name = "Fibonacci"
                        Title = "Fibonacci"
                        LineStyle = LineStyle.Dashed
                        Color = Color.DarkGray
                        IsGroup = True
                        [Class] = Investor.Class.Intermediate
                    Case IndicatorType.Analysis
                        ' Growth in percent over the period, around a zero line.
                        AddParameter(New ParameterItem("Period", CInt(20), GetType(Integer)))
                        Name = "Analysis"
                        Title = "Growth Analysis"
                        Color = Color.Green
                        SubLineStyle = LineStyle.Dashed
                        SubLineWidth = 1
                        m_oLegendLabels.Add("N")
                    Case IndicatorType.Projection
                        ' Growth in percent that the average move projects over the period.
                        AddParameter(New ParameterItem("Period", CInt(20), GetType(Integer)))
                        Name = "Projection"
                        Title = "Growth Projection"
                        LineStyle = LineStyle.Dashed
                        Color = Color.Orange
                        m_oLegendLabels.Add("N")
                End Select

                ' TitleEx was cleared above and no case sets it, so it is always rebuilt here as
                ' the title plus the parameter values. For example, MACD becomes "MACD (12, 26,
                ' 9)", and a type with no parameters keeps just its title.
                If String.IsNullOrEmpty(TitleEx) Then TitleEx = (Title & ParamsToString(False, " (", ")"))
            End Set
        End Property

        Public Property [Class]() As Investor.Class
            Get
                Return m_oClass
            End Get
            Set(ByVal value As Investor.Class)
                m_oClass = value
            End Set
        End Property

        Public Property LineType() As LineType
            Get
                Return m_oLineType
            End Get
            Set(ByVal value As LineType)
                ' Bars and hidden series take their width from elsewhere, so this setter forces
                ' Width to 0 for them. To keep a custom width, set Width after LineType.
                m_oLineType = value
                Select Case m_oLineType
                    Case LineType.None, LineType.Bar
                        m_nWidth = 0
                End Select
            End Set
        End Property

        Public Property LineStyle() As LineStyle
            Get
                Return m_oLineStyle
            End Get
            Set(ByVal value As LineStyle)
                m_oLineStyle = value
            End Set
        End Property

        Public Property Color() As Color
            Get
                Return m_clrColor
            End Get
            Set(ByVal value As Color)
                m_clrColor = value
            End Set
        End Property

        Public Property Color2() As Color
            Get
                Return m_clrColor2
            End Get
            Set(ByVal value As Color)
                m_clrColor2 = value
            End Set
        End Property

        Public Property Width() As Integer
            Get
                Return m_nWidth
            End Get
            Set(ByVal value As Integer)
                m_nWidth = value
            End Set
        End Property

        Public Property SubLineStyle() As LineStyle
            Get
                Return m_oSubLineStyle
            End Get
            Set(ByVal value As LineStyle)
                m_oSubLineStyle = value
            End Set
        End Property

        Public Property SubLineColor() As Color
            Get
                Return m_clrSubLineColor
            End Get
            Set(ByVal value As Color)
                m_clrSubLineColor = value
            End Set
        End Property

        Public Property SubLineWidth() As Integer
            Get
                Return m_nSubLineWidth
            End Get
            Set(ByVal value As Integer)
                m_nSubLineWidth = value
            End Set
        End Property

        Public Property MinValue() As Double
            Get
                Return m_nMinValue
            End Get
            Set(ByVal value As Double)
                m_nMinValue = value
            End Set
        End Property

        Public Property MaxValue() As Double
            Get
                Return m_nMaxValue
            End Get
            Set(ByVal value As Double)
                m_nMaxValue = value
            End Set
        End Property

        Public Property IsGroup() As Boolean
            Get
                Return m_bIsGroup
            End Get
            Set(ByVal value As Boolean)
                m_bIsGroup = value
            End Set
        End Property

        Public Property Parameters() As ParameterList
            Get
                Return m_oParameters
            End Get
            Set(ByVal value As ParameterList)
                m_oParameters = value
            End Set
        End Property

        Public Property LegendLabels() As List(Of String)
            Get
                Return m_oLegendLabels
            End Get
            Set(ByVal value As List(Of String))
                m_oLegendLabels = value
            End Set
        End Property

        Public Sub New()
        End Sub

        Public Sub ClearParameters()
            m_oParameters.Clear()
        End Sub

        Public Sub AddParameter(ByVal oParameter As ParameterItem)
            m_oParameters.Add(oParameter)
        End Sub

        ''' <summary>
        ''' Joins the parameter values with ", ", putting "Name=" before each value when bShowParams
        ''' is set, and wraps the result in sStart and sEnd. With bShowParams, MACD gives " (MA1=12,
        ''' MA2=26, Smoothing=9)". When the list is missing or empty, it returns an empty string
        ''' with no brackets.
        ''' </summary>
        Private Function ParamsToString(Optional ByVal bShowParams As Boolean = False, Optional ByVal sStart As String = " (", Optional ByVal sEnd As String = ")") As String
            Dim sParams As String = ""
            If (IsNothing(m_oParameters) = False) AndAlso (m_oParameters.Count > 0) Then
                For Each oParam As ParameterItem In m_oParameters.List
                    sParams &= IIf(bShowParams, oParam.Name & "=", "") & oParam.Value.ToString & ", "
                Next
                ' The loop leaves a trailing ", ". Trim removes the space and Trim(","c) then
                ' removes the comma, so "12, 26, 9, " becomes "12, 26, 9".
                sParams = sParams.Trim.Trim(","c)
                If (String.IsNullOrEmpty(sParams) = False) Then sParams = sStart & sParams & sEnd
            End If

            Return sParams
        End Function
    End Class
End Class
