' Renders one chart panel onto a supplied Graphics. It lays out a title, a plot area, a Y-axis
' label column on each side, an X-axis band and an optional sizer strip, then paints the grid, the
' series shapes, the border lines and the sizer arrows in that order. Series data is pushed into
' the shared label builder only when the builder is empty or a reset is requested, so repeated
' paints reuse what is already loaded. The builder then derives the value range and the label
' positions from the plot rectangle, and the resulting minimum and maximum are stored back on the
' view. Drawing of each point is handed to DrawBar, DrawLine, DrawCandlestick, DrawHighLow and
' DrawSubLine, which all receive the same plot rectangle and a point index out of a count. With no
' data the panel shows only an empty framed box with a notice.
Imports System.Drawing
Imports IxleLio
Imports BelvoFen
Imports EvtaRia
Imports System.Drawing.Drawing2D

Partial Public Class Chart
    Inherits System.Windows.Forms.UserControl

#Region "ChartView"

    Partial Public Class ChartView

#Region "LayoutInfo"
#End Region

#Region "ChartView"

        ''' <summary>
        ''' Paints the whole panel into oRect; nothing is drawn when oGraphics is Nothing. nPeriod
        ''' and nSpan go to each series' SetData, but only on a reload. bShowSizer reserves a 12
        ''' pixel strip at the bottom for the sizer arrows. bIsSizing and bIsGrowing only change the
        ''' colours of those arrows. Besides drawing, the call updates m_oPlotRect, m_nMinValue,
        ''' m_nMaxValue and m_gpSizingRegion, so other members that read them see the layout of the
        ''' last paint.
        ''' </summary>
        Public Sub Draw(ByRef oGraphics As Graphics, ByVal oRect As RectangleF, _
                ByVal nPeriod As Integer, ByVal nSpan As Integer, _
                Optional ByVal bShowSizer As Boolean = True, Optional ByVal bIsSizing As Boolean = False, Optional ByVal bIsGrowing As Boolean = True, _
                Optional ByVal nPointer As Double = Double.NaN, Optional ByVal bReset As Boolean = False)
            If Not IsNothing(oGraphics) Then
                ' The span may not exceed the period: with nPeriod 100 and nSpan 250 the series
                ' are loaded with a span of 100.
                If nSpan > nPeriod Then
                    nSpan = nPeriod
                End If

                ' One StringFormat is shared by every text call below and is realigned before each
                ' group. The "No Chart Available" text relies on it still being centred both ways,
                ' which holds because that branch runs only when the realigning code was skipped.
                Dim oSF As New StringFormat()
                oSF.Alignment = StringAlignment.Center
                oSF.LineAlignment = StringAlignment.Center
                Dim nCount As Integer

                ' Series are reloaded and the builder refilled only on the first paint or when
                ' bReset is True. Otherwise the data already held by the builder is reused, and a
                ' change to nPeriod or nSpan has no effect until a reset.
                If oLabelBuilder.Data.Count = 0 Or bReset Then
                    'load up the data with the max and min values
                    For nCount = 0 To oChartSeries.Count - 1
                        oChartSeries(nCount).SetData(nPeriod, nSpan)
                    Next

                    'Load up values from data
                    oLabelBuilder.ClearData()
                    ' The lists are appended in the order of oChartSeries, which is the order the
                    ' builder keeps them back to back.
                    For Each oSeries As ChartSeries In oChartSeries
                        oLabelBuilder.AddDataList(oSeries.Data)
                    Next
                End If
                ' The builder holds every series one after another, each of grouped points: the
                ' labels span the points of the longest series.
                oLabelBuilder.DataCount = 0
                For Each oSeries As ChartSeries In oChartSeries
                    oLabelBuilder.DataCount = Math.Max(oLabelBuilder.DataCount, oSeries.Data.Count)
                Next
                ' By default the sizer strip is 10 pixels wide with zero height at the bottom of
                ' oRect. When shown, 12 pixels are taken off oRect first, so for a 300 pixel tall
                ' rect the chart keeps 288 and the strip spans 288 to 300.
                Dim oSizingRect As RectangleF = Nothing
                oSizingRect.X = oRect.Left
                oSizingRect.Y = oRect.Bottom
                oSizingRect.Width = 10.0F
                oSizingRect.Height = 0.0F
                If bShowSizer Then
                    oRect.Height = oRect.Height - 12.0F
                    oSizingRect.Height = 12.0F
                    oSizingRect.Y = oRect.Bottom
                End If

                ' Every layout and drawing step below needs loaded data. With an empty builder
                ' only the sizer and the empty-chart box further down are painted.
                If oLabelBuilder.Data.Count > 0 Then
                    ' With X labels hidden, the label band collapses to zero height so the plot
                    ' can take its space. The field itself is overwritten here.
                    If Not m_bShowXAxisLabels Then
                        m_nXAxisHeight = 0.0
                    End If

                    'Outer boundary that contains the labels and the actual Chart data
                    Dim oTitleRect As RectangleF = Nothing
                    oTitleRect.X = oRect.Left
                    oTitleRect.Y = oRect.Top
                    oTitleRect.Width = oRect.Width
                    ' The title band is as tall as the measured title text. It is then zeroed for
                    ' a null or empty title, so no band and no margin are reserved.
                    oTitleRect.Height = oGraphics.MeasureString(m_sTitle, m_fTitleFont).Height
                    If String.IsNullOrEmpty(m_sTitle) Then
                        oTitleRect.Height = 0.0F
                    End If

                    ' Worked layout: oRect (0,0,500,288) after the sizer cut, title height 20,
                    ' margin 5, Y axis width 50, Y line width 1, X band 20 and X line width 1 give
                    ' a plot at X 51, Y 25, width 500-100-1 = 399 and height 288-20-5-20-1 = 242.
                    ' The width loses two axis columns, one for each side, but only one line
                    ' width.
                    Dim oIntraRect As RectangleF = Nothing
                    oIntraRect.X = oRect.Left + (m_nYAxisWidth + m_nYAxisLineWidth)
                    oIntraRect.Y = oTitleRect.Bottom + IIf(oTitleRect.Height > 0.0F, m_nMargin, 0)
                    oIntraRect.Width = oRect.Width - (m_nYAxisWidth * 2) - m_nYAxisLineWidth
                    oIntraRect.Height = oRect.Height - oTitleRect.Height - IIf(oTitleRect.Height > 0.0F, m_nMargin, 0) - m_nXAxisHeight - m_nXAxisLineWidth
                    ' The plot rectangle is published before the size check below, so it is
                    ' updated even when it turns out too small to draw in.
                    m_oPlotRect = oIntraRect

                    Dim oYAxisRect As RectangleF = Nothing
                    oYAxisRect.X = oRect.Left
                    oYAxisRect.Y = oIntraRect.Top
                    oYAxisRect.Width = m_nYAxisWidth
                    oYAxisRect.Height = oIntraRect.Height
                    ' The right label column starts two pixels past the plot's right edge and has
                    ' the same height as the left one.
                    Dim oYAxisRectRight As RectangleF = Nothing
                    oYAxisRectRight.X = oIntraRect.Right + 2.0F
                    oYAxisRectRight.Y = oIntraRect.Top
                    oYAxisRectRight.Width = m_nYAxisWidth
                    oYAxisRectRight.Height = oIntraRect.Height

                    ' The X label band sits under the plot's bottom border line. The sizer strip
                    ' is then moved to the plot's left edge, just under that band.
                    Dim oXAxisRect As RectangleF = Nothing
                    oXAxisRect.X = oIntraRect.Left
                    oXAxisRect.Y = oIntraRect.Bottom + m_nXAxisLineWidth
                    oXAxisRect.Width = oIntraRect.Width
                    oXAxisRect.Height = m_nXAxisHeight
                    oSizingRect.X = oIntraRect.Left
                    oSizingRect.Y = oXAxisRect.Bottom

                    Dim oColorRect As RectangleF = Nothing
                    oColorRect.X = oIntraRect.Right - 105.0F
                    oColorRect.Y = oIntraRect.Top + 5.0F
                    oColorRect.Width = 100.0F
                    oColorRect.Height = 20.0F

                    ' Drawing happens only when the plot has a positive height and width. A tiny
                    ' panel, where the fixed deductions exceed oRect, draws no title, grid or
                    ' series.
                    If oIntraRect.Bottom > oIntraRect.Top And oIntraRect.Right > oIntraRect.Left Then
                        If Not String.IsNullOrEmpty(m_sTitle) Then
                            Dim oTitleBrush As New SolidBrush(m_cTitleColor)
                            oGraphics.DrawString(m_sTitle, m_fTitleFont, oTitleBrush, oTitleRect, oSF)
                            oTitleBrush.Dispose()
                        End If
                        Dim oBackgroundBrush As New SolidBrush(m_cBackgroundColor)
                        oGraphics.FillRectangle(oBackgroundBrush, oIntraRect)
                        oBackgroundBrush.Dispose()

                        oLabelBuilder.XLabelFont = m_fXAxisTextFont
                        oLabelBuilder.YLabelFont = m_fYAxisTextFont
                        ' Reset comes first so that the range is rebuilt from the current series.
                        ' It is then widened by each series' extremes, and a NaN minimum or
                        ' maximum is ignored rather than allowed to poison the comparison.
                        oLabelBuilder.Reset()
                        For Each oSeries As ChartSeries In oChartSeries
                            If Not Double.IsNaN(oSeries.MinValue) AndAlso oSeries.MinValue < oLabelBuilder.LowValue Then
                                oLabelBuilder.LowValue = oSeries.MinValue
                            End If
                            If Not Double.IsNaN(oSeries.MaxValue) AndAlso oSeries.MaxValue > oLabelBuilder.HighValue Then
                                oLabelBuilder.HighValue = oSeries.MaxValue
                            End If
                        Next
                        ' Load uses the graphics and the plot rectangle, with the fonts set above,
                        ' to fill XLabels and YLabels. The X and Y of those labels are read below
                        ' as pixel positions, and MinValue and MaxValue are read as the final
                        ' range.
                        oLabelBuilder.Load(oGraphics, oIntraRect)


                        ' The range chosen by the builder, not the raw series extremes, is kept on
                        ' the view for use by other members.
                        m_nMinValue = oLabelBuilder.MinValue
                        m_nMaxValue = oLabelBuilder.MaxValue

                        If m_bShowXAxisLabels Then
                            oSF.Alignment = StringAlignment.Center
                            ' Far line alignment anchored at the bottom of the X band makes each
                            ' label's text end at the band's bottom edge, so it sits inside the
                            ' band, centred on the label's X.
                            oSF.LineAlignment = StringAlignment.Far
                            Dim oXTextBrush As New SolidBrush(m_cXAxisTextColor)
                            For Each oXLabel As LabelBuilder.XLabel In oLabelBuilder.XLabels
                                oGraphics.DrawString(oXLabel.Title, m_fXAxisTextFont, oXTextBrush, CSng(oXLabel.X), oXAxisRect.Bottom, oSF)
                            Next
                            oXTextBrush.Dispose()
                        End If


                        oSF.LineAlignment = StringAlignment.Center
                        Dim oYTextBrush As New SolidBrush(m_cYAxisTextColor)
                        ' Each Y label is drawn twice. It is right-aligned against the left
                        ' column's right edge and left-aligned from the right column's left edge,
                        ' so the scale appears on both sides of the plot, vertically centred on
                        ' the label's Y.
                        For Each oYLabel As LabelBuilder.YLabel In oLabelBuilder.YLabels
                            oSF.Alignment = StringAlignment.Far
                            oGraphics.DrawString(oYLabel.Title, m_fYAxisTextFont, oYTextBrush, oYAxisRect.Right, CSng(oYLabel.Y), oSF)

                            oSF.Alignment = StringAlignment.Near
                            oGraphics.DrawString(oYLabel.Title, m_fYAxisTextFont, oYTextBrush, oYAxisRectRight.Left, CSng(oYLabel.Y), oSF)
                        Next
                        oYTextBrush.Dispose()

                        ' Grid lines are drawn in layers. Minor vertical lines (labels not flagged
                        ' as month) come first, then horizontal lines, then month lines, so that
                        ' month lines sit on top of the horizontal ones. Labels flagged IsAxis get
                        ' no grid line in any layer.
                        For Each oXLabel As LabelBuilder.XLabel In oLabelBuilder.XLabels
                            If Not oXLabel.IsAxis Then
                                Dim ptVertical1 As PointF = New PointF(CSng(oXLabel.X), oIntraRect.Top)
                                Dim ptVertical2 As PointF = New PointF(CSng(oXLabel.X), oIntraRect.Bottom)
                                If Not oXLabel.IsMonth Then
                                    Dim oXSubPen As New Pen(m_cXAxisGridSubLineColor, m_nXAxisGridSubLineWidth)
                                    oGraphics.DrawLine(oXSubPen, ptVertical1, ptVertical2)
                                    oXSubPen.Dispose()
                                End If
                            End If
                        Next

                        ' Horizontal grid lines span the full plot width at each non-axis Y label.
                        For Each oYLabel As LabelBuilder.YLabel In oLabelBuilder.YLabels
                            If Not oYLabel.IsAxis Then
                                Dim ptHorizontal1 As PointF = New PointF(oIntraRect.Left, CSng(oYLabel.Y))
                                Dim ptHorizontal2 As PointF = New PointF(oIntraRect.Right, CSng(oYLabel.Y))
                                Dim oYSubPen As New Pen(m_cYAxisGridSubLineColor, m_nYAxisGridSubLineWidth)
                                oGraphics.DrawLine(oYSubPen, ptHorizontal1, ptHorizontal2)
                                oYSubPen.Dispose()
                            End If
                        Next

                        ' Second pass over the same X labels, drawing only the month lines in the
                        ' stronger grid colour.
                        For Each oXLabel As LabelBuilder.XLabel In oLabelBuilder.XLabels
                            If Not oXLabel.IsAxis Then
                                Dim ptVertical1 As PointF = New PointF(CSng(oXLabel.X), oIntraRect.Top)
                                Dim ptVertical2 As PointF = New PointF(CSng(oXLabel.X), oIntraRect.Bottom)
                                If oXLabel.IsMonth Then
                                    Dim oMonthPen As New Pen(m_cXAxisGridLineColor, m_nXAxisGridLineWidth)
                                    oGraphics.DrawLine(oMonthPen, ptVertical1, ptVertical2)
                                    oMonthPen.Dispose()
                                End If
                            End If
                        Next

                        If oChartSeries.Count > 0 Then
                            Dim nCurrentCount As Integer = 0
                            ' Reference lines use only the first point's three sub values, so a
                            ' series contributes at most three lines across the plot. They are
                            ' drawn before any series shape, so the shapes cover them.
                            For Each oSeries As ChartSeries In oChartSeries
                                If oSeries.SubLineStyle <> LineStyle.None Then
                                    nCurrentCount = oSeries.Data.Count
                                    If nCurrentCount > 0 And Not oSeries.SubLineStyle = LineStyle.None Then
                                        DrawSubLine(oGraphics, oIntraRect, oSeries.SubLineStyle, oSeries.SubLineColor, oSeries.SubLineWidth, oSeries.Data(0).YSubValue)
                                        DrawSubLine(oGraphics, oIntraRect, oSeries.SubLineStyle, oSeries.SubLineColor, oSeries.SubLineWidth, oSeries.Data(0).YSubValue2)
                                        DrawSubLine(oGraphics, oIntraRect, oSeries.SubLineStyle, oSeries.SubLineColor, oSeries.SubLineWidth, oSeries.Data(0).YSubValue3)
                                    End If
                                End If
                            Next

                            ' Series are drawn in list order, so later series paint over earlier
                            ' ones. Each drawing helper gets the point index and the series' own
                            ' point count, which lets series of different lengths each spread
                            ' across the whole plot.
                            For nCount = 0 To oChartSeries.Count - 1
                                Dim oSeries As ChartSeries = oChartSeries(nCount)
                                Select Case oSeries.LineType
                                    Case LineType.Bar
                                        nCurrentCount = oSeries.Data.Count
                                        If nCurrentCount > 0 Then
                                            Dim i As Integer
                                            For i = 0 To nCurrentCount - 1
                                                Dim oPrimaryColor As Color = oSeries.Color
                                                Dim oSecondaryColor As Color = oSeries.Color2
                                                ' For grouped series the second colour becomes
                                                ' transparent when passed to the bar, line and
                                                ' high-low helpers.
                                                If oSeries.IsGroup Then
                                                    oSecondaryColor = Color.Transparent
                                                End If
                                                DrawBar(oGraphics, oIntraRect, i, nCurrentCount, _
                                                        oPrimaryColor, oSecondaryColor, _
                                                        oSeries.Data(i).YValue, oSeries.Data(i).YValue2, oSeries.Data(i).YModifier)
                                            Next
                                        End If
                                    Case LineType.Line
                                        ' A line is drawn segment by segment, each one joining
                                        ' point i to point i+1. The count passed is the number of
                                        ' segments: 5 points give 4, with i running 0 to 3. A
                                        ' series with one point or none draws nothing.
                                        nCurrentCount = oSeries.Data.Count - 1
                                        If nCurrentCount > 0 Then
                                            Dim i As Integer
                                            For i = 0 To nCurrentCount - 1
                                                Dim oPrimaryColor As Color = oSeries.Color
                                                Dim oSecondaryColor As Color = oSeries.Color2
                                                If oSeries.IsGroup Then
                                                    oSecondaryColor = Color.Transparent
                                                End If
                                                DrawLine(oGraphics, oIntraRect, CInt(i), nCurrentCount, _
                                                        oSeries.LineStyle, oPrimaryColor, oSecondaryColor, oSeries.Width, _
                                                        oSeries.Data(i).YValue, oSeries.Data(i + 1).YValue)
                                                ' A grouped series draws five more polylines, from
                                                ' YValue2 to YValue6, each with the same segment
                                                ' indexing. They use Color2 unless Color2 is
                                                ' transparent, in which case they keep the primary
                                                ' colour.
                                                If oSeries.IsGroup Then
                                                    If oSeries.Color2 <> Color.Transparent Then
                                                        oPrimaryColor = oSeries.Color2
                                                    End If
                                                    DrawLine(oGraphics, oIntraRect, CInt(i), nCurrentCount, _
                                                        oSeries.LineStyle, oPrimaryColor, oSecondaryColor, oSeries.Width, _
                                                        oSeries.Data(i).YValue2, oSeries.Data(i + 1).YValue2)
                                                    DrawLine(oGraphics, oIntraRect, CInt(i), nCurrentCount, _
                                                        oSeries.LineStyle, oPrimaryColor, oSecondaryColor, oSeries.Width, _
                                                        oSeries.Data(i).YValue3, oSeries.Data(i + 1).YValue3)
                                                    DrawLine(oGraphics, oIntraRect, CInt(i), nCurrentCount, _
                                                        oSeries.LineStyle, oPrimaryColor, oSecondaryColor, oSeries.Width, _
                                                        oSeries.Data(i).YValue4, oSeries.Data(i + 1).YValue4)
                                                    DrawLine(oGraphics, oIntraRect, CInt(i), nCurrentCount, _
                                                        oSeries.LineStyle, oPrimaryColor, oSecondaryColor, oSeries.Width, _
                                                        oSeries.Data(i).YValue5, oSeries.Data(i + 1).YValue5)
                                                    DrawLine(oGraphics, oIntraRect, CInt(i), nCurrentCount, _
                                                        oSeries.LineStyle, oPrimaryColor, oSecondaryColor, oSeries.Width, _
                                                        oSeries.Data(i).YValue6, oSeries.Data(i + 1).YValue6)
                                                End If
                                            Next
                                        End If
                                    ' Candlesticks take four values plus a modifier for each point
                                    ' and use both series colours directly, with no grouping rule.
                                    Case LineType.Candlestick
                                        nCurrentCount = oSeries.Data.Count
                                        If nCurrentCount > 0 Then
                                            Dim i As Integer
                                            For i = 0 To nCurrentCount - 1
                                                DrawCandlestick(oGraphics, oIntraRect, CInt(i), nCurrentCount, _
                                                        oSeries.Color, oSeries.Color2, oSeries.Width, _
                                                        oSeries.Data(i).YValue, oSeries.Data(i).YValue2, _
                                                        oSeries.Data(i).YValue3, oSeries.Data(i).YValue4, _
                                                        oSeries.Data(i).YModifier)
                                            Next
                                        End If
                                    ' High-low marks pass four values for each point, with the
                                    ' same transparent second colour for grouped series as bars
                                    ' and lines.
                                    Case LineType.HighLow
                                        nCurrentCount = oSeries.Data.Count
                                        If nCurrentCount > 0 Then
                                            Dim i As Integer
                                            For i = 0 To nCurrentCount - 1
                                                Dim oPrimaryColor As Color = oSeries.Color
                                                Dim oSecondaryColor As Color = oSeries.Color2
                                                If oSeries.IsGroup Then
                                                    oSecondaryColor = Color.Transparent
                                                End If
                                                DrawHighLow(oGraphics, oIntraRect, CInt(i), nCurrentCount, _
                                                    oSeries.LineStyle, oPrimaryColor, oSecondaryColor, oSeries.Width, _
                                                    oSeries.Data(i).YValue, _
                                                    oSeries.Data(i).YValue2, _
                                                    oSeries.Data(i).YValue3, _
                                                    oSeries.Data(i).YValue4)
                                            Next
                                        End If
                                End Select
                            Next
                        End If


                        ' The plot border is drawn after the series so that it stays on top. The
                        ' left and right edges use the Y axis pen, and the top and bottom edges
                        ' use the X axis pen.
                        Dim oPen As Pen = New Pen(m_cYAxisLineColor, m_nYAxisLineWidth)
                        Dim ptVertical As PointF = New PointF(oIntraRect.Left, oIntraRect.Top)
                        Dim ptVerticalEnd As PointF = New PointF(oIntraRect.Left, oIntraRect.Bottom)
                        oGraphics.DrawLine(oPen, ptVertical, ptVerticalEnd)
                        ptVertical = New PointF(oIntraRect.Right, oIntraRect.Top)
                        ptVerticalEnd = New PointF(oIntraRect.Right, oIntraRect.Bottom)
                        oGraphics.DrawLine(oPen, ptVertical, ptVerticalEnd)

                        oPen.Dispose()
                        oPen = New Pen(m_cXAxisLineColor, m_nXAxisLineWidth)
                        Dim ptHorizontal As PointF = New PointF(oIntraRect.Left, oIntraRect.Top)
                        Dim ptHorizontalEnd As PointF = New PointF(oIntraRect.Right, oIntraRect.Top)
                        oGraphics.DrawLine(oPen, ptHorizontal, ptHorizontalEnd)

                        ptHorizontal = New PointF(oIntraRect.Left, oIntraRect.Bottom)
                        ptHorizontalEnd = New PointF(oIntraRect.Right, oIntraRect.Bottom)
                        oGraphics.DrawLine(oPen, ptHorizontal, ptHorizontalEnd)
                        oPen.Dispose()


                    End If
                End If

                ' At rest both arrows take the X axis line colour. While sizing and growing, the
                ' upper arrow takes the background colour and the lower one the X text colour.
                ' While shrinking, the two colours are swapped.
                If bShowSizer Then
                    Dim oBackColor As Color = m_cXAxisLineColor
                    Dim oTextColor As Color = m_cXAxisLineColor
                    If bIsSizing Then
                        If bIsGrowing Then
                            oBackColor = m_cBackgroundColor
                            oTextColor = m_cXAxisTextColor
                        Else
                            oTextColor = m_cBackgroundColor
                            oBackColor = m_cXAxisTextColor
                        End If
                    End If
                    ' Upper arrow: a triangle with its base on Top+6 across the strip's width and
                    ' its apex at Right-5, Top. With the 10 pixel width the apex sits over the
                    ' middle of the base. Corners are truncated to integers.
                    Dim gp1 As GraphicsPath = New GraphicsPath()
                    gp1.AddLine(New Point(CInt(oSizingRect.Left), CInt(oSizingRect.Top + 6.0F)), New Point(CInt(oSizingRect.Right), CInt(oSizingRect.Top + 6.0F)))
                    gp1.AddLine(New Point(CInt(oSizingRect.Right), CInt(oSizingRect.Top + 6.0F)), New Point(CInt(oSizingRect.Right - 5.0F), CInt(oSizingRect.Top)))
                    gp1.AddLine(New Point(CInt(oSizingRect.Right - 5.0F), CInt(oSizingRect.Top)), New Point(CInt(oSizingRect.Left), CInt(oSizingRect.Top + 6.0F)))
                    Dim oSizerBrush1 As New SolidBrush(oBackColor)
                    Dim oSizerRegion1 As New Region(gp1)
                    oGraphics.FillRegion(oSizerBrush1, oSizerRegion1)
                    oSizerRegion1.Dispose()
                    oSizerBrush1.Dispose()
                    gp1.Dispose()
                    ' Lower arrow: the mirror of the upper one, with its base on Bottom-5 and its
                    ' apex at Right-5, Bottom. Over the 12 pixel strip, the upper arrow fills rows
                    ' 0 to 6 and the lower one rows 7 to 12.
                    Dim gp2 As GraphicsPath = New GraphicsPath()
                    gp2.AddLine(New Point(CInt(oSizingRect.Left), CInt(oSizingRect.Bottom - 5.0F)), New Point(CInt(oSizingRect.Right), CInt(oSizingRect.Bottom - 5.0F)))
                    gp2.AddLine(New Point(CInt(oSizingRect.Right), CInt(oSizingRect.Bottom - 5.0F)), New Point(CInt(oSizingRect.Right - 5.0F), CInt(oSizingRect.Bottom)))
                    gp2.AddLine(New Point(CInt(oSizingRect.Right - 5.0F), CInt(oSizingRect.Bottom)), New Point(CInt(oSizingRect.Left), CInt(oSizingRect.Bottom - 5.0F)))
                    Dim oSizerBrush2 As New SolidBrush(oTextColor)
                    Dim oSizerRegion2 As New Region(gp2)
                    oGraphics.FillRegion(oSizerBrush2, oSizerRegion2)
                    oSizerRegion2.Dispose()
                    oSizerBrush2.Dispose()
                    gp2.Dispose()

                    ' A new path holding the whole strip rectangle is stored on every paint that
                    ' shows the sizer. It is set to Nothing when the sizer is hidden, so any
                    ' reader of it must handle Nothing.
                    m_gpSizingRegion = New GraphicsPath()
                    m_gpSizingRegion.AddRectangle(oSizingRect)
                Else
                    m_gpSizingRegion = Nothing
                End If

                ' Empty-chart view: the remaining rect, less the margin, is filled, framed with
                ' the same axis colours as a normal plot, and centred with a notice in the title
                ' font and colour. When the sizer is shown, the rect has already lost 12 pixels as
                ' well.
                If oLabelBuilder.Data.Count <= 0 Then
                    oRect.Height = oRect.Height - m_nMargin
                    Dim oNoChartBrush As New SolidBrush(m_cBackgroundColor)
                    oGraphics.FillRectangle(oNoChartBrush, oRect)
                    oNoChartBrush.Dispose()

                    Dim ptVertical As PointF = New PointF(oRect.Left, oRect.Top)
                    Dim ptVertical2 As PointF = New PointF(oRect.Left, oRect.Bottom)
                    Dim ptVertical3 As PointF = New PointF(oRect.Right, oRect.Top)
                    Dim ptVertical4 As PointF = New PointF(oRect.Right, oRect.Bottom)
                    Dim oPen As Pen = New Pen(m_cYAxisLineColor, m_nYAxisLineWidth)
                    oGraphics.DrawLine(oPen, ptVertical, ptVertical2)
                    oGraphics.DrawLine(oPen, ptVertical3, ptVertical4)

                    oPen.Dispose()
                    ptVertical = New PointF(oRect.Left, oRect.Top)
                    ptVertical2 = New PointF(oRect.Right, oRect.Top)
                    ptVertical3 = New PointF(oRect.Left, oRect.Bottom)
                    ptVertical4 = New PointF(oRect.Right, oRect.Bottom)
                    oPen = New Pen(m_cXAxisLineColor, m_nXAxisLineWidth)
                    oGraphics.DrawLine(oPen, ptVertical, ptVertical2)
                    oGraphics.DrawLine(oPen, ptVertical3, ptVertical4)

                    oPen.Dispose()
                    Dim oNoChartTextBrush As New SolidBrush(m_cTitleColor)
                    oGraphics.DrawString("No Chart Available", m_fTitleFont, oNoChartTextBrush, oRect, oSF)
                    oNoChartTextBrush.Dispose()
                End If
            End If
        End Sub

        ' The legend stands twice; ChartArea_Paint draws it on the chart area (Chart.SeriesDrawing.vb), so this child-control form stays out of the build.
#If False Then
        ''' <summary>
        ''' Builds the legend as a bitmap and shows it on a LegendView child of m_oParent. The
        ''' control is created, sized and added only on the first call. On later calls it is
        ''' resized, moved and given a new image, or hidden when the area or the computed legend is
        ''' empty.
        ''' </summary>
        Public Sub DrawLegend(ByVal oRect As RectangleF, Optional ByVal nPointer As Double = Double.NaN)
            If Not IsNothing(oRect) AndAlso Not IsNothing(m_oParent) Then
                If IsNothing(m_oLegend) Then
                    m_oLegend = New LegendView()
                    m_oLegend.Visible = True
                    m_oLegend.Width = CInt(oRect.Width)
                    m_oLegend.Height = CInt(oRect.Height)
                    m_oParent.Controls.Add(m_oLegend)
                    m_oLegend.BringToFront()
                End If

                If oRect.Width > 0.0F AndAlso oRect.Height > 0.0F Then
                    Dim oLegendGraphics As Graphics = m_oLegend.CreateGraphics()
                    ' Rendering goes into an offscreen bitmap made compatible with the control's
                    ' graphics, and the control is updated only once the image is complete.
                    Dim oBitmap As Bitmap = New Bitmap(CInt(oRect.Width), CInt(oRect.Height), oLegendGraphics)
                    oLegendGraphics.Dispose()
                    Dim oGraphics As Graphics = Graphics.FromImage(oBitmap)

                    Dim oSF As StringFormat = New StringFormat()
                    oSF.Alignment = StringAlignment.Near
                    oSF.LineAlignment = StringAlignment.Center

                    Dim nLastRowWidth As Double = 0.0
                    Dim nRowWidth As Double = 0.0
                    Dim nColorHeight As Double = 0.0
                    ' Measuring a short sample string gives the height of one legend row, which
                    ' starts the total height at one row.
                    Dim oFontSize As SizeF = oGraphics.MeasureString("ABC", m_fLegendFont)
                    Dim nRowHeight As Double = oFontSize.Height
                    Dim nTotalRowWidth As Double = 0.0
                    Dim nTotalRowHeight As Double = nRowHeight
                    Dim sTitleText As String = String.Empty
                    Dim sLegendValue As String = String.Empty
                    ' The first pass only measures, to find the row count and the widest item.
                    ' Each item is its text plus one swatch width, and another swatch width is
                    ' added as a gap after it. Example with width 200, swatch 10 and text widths
                    ' 80, 80, 50: rows reach 90, then 100, 190, then 200. The third item would
                    ' make 260, which is over 198, so a second row starts at 60.
                    For Each oSeries As ChartSeries In oChartSeries
                        sLegendValue = GetLegendValue(oSeries, oRect, nPointer)
                        sTitleText = oSeries.Title & IIf(Not String.IsNullOrEmpty(sLegendValue), " [" & sLegendValue & "]", String.Empty)
                        oFontSize = oGraphics.MeasureString(sTitleText, m_fLegendFont)
                        nLastRowWidth = oFontSize.Width + m_nLegendColorWidth
                        nRowWidth = nRowWidth + nLastRowWidth
                        If nRowWidth > (oRect.Width - 2.0F) Then
                            nRowWidth = nLastRowWidth
                            nTotalRowHeight = nTotalRowHeight + nRowHeight
                        End If
                        nRowWidth = nRowWidth + m_nLegendColorWidth
                        If nLastRowWidth > nTotalRowWidth Then
                            nTotalRowWidth = nLastRowWidth
                        End If
                    Next

                    ' The legend is inset 2 pixels from the left and 1 from the top, takes the
                    ' full width less 2, and is as tall as the rows counted above.
                    m_oLegendRect = Nothing
                    m_oLegendRect.X = oRect.X + 2.0F
                    m_oLegendRect.Y = oRect.Y + 1.0F
                    m_oLegendRect.Width = oRect.Width - 2.0F
                    m_oLegendRect.Height = CSng(nTotalRowHeight)

                    If m_oLegendRect.Width > 0.0F AndAlso m_oLegendRect.Height > 0.0F Then
                        Dim oNewRect As RectangleF = New RectangleF(0.0F, 0.0F, m_oLegendRect.Width, m_oLegendRect.Height)
                        ' The bitmap is cleared to transparent so that the unpainted parts between
                        ' items let the parent show through.
                        oGraphics.Clear(Color.Transparent)

                        m_oLegend.Visible = True
                        m_oLegend.Width = CInt(m_oLegendRect.Width)
                        m_oLegend.Height = CInt(m_oLegendRect.Height)
                        m_oLegend.Location = New Point(CInt(m_oLegendRect.Left), CInt(m_oLegendRect.Top))

                        ' Items are painted only when the legend fits in oRect and is at least as
                        ' wide as the widest single item. Otherwise the control shows a blank
                        ' image of the computed size.
                        If m_oLegendRect.Width <= oRect.Width And m_oLegendRect.Height <= oRect.Height And m_oLegendRect.Width >= nTotalRowWidth Then
                            Dim oLabelRect As RectangleF = Nothing
                            Dim oColorRect As RectangleF = Nothing
                            oLabelRect.X = oNewRect.Left
                            oLabelRect.Y = oNewRect.Top
                            oLabelRect.Width = 0.0F
                            oLabelRect.Height = CSng(nRowHeight)

                            For Each oSeries As ChartSeries In oChartSeries
                                sLegendValue = GetLegendValue(oSeries, oRect, nPointer)
                                sTitleText = oSeries.Title & IIf(Not String.IsNullOrEmpty(sLegendValue), " [" & sLegendValue & "]", String.Empty)
                                oFontSize = oGraphics.MeasureString(sTitleText, m_fLegendFont)
                                nLastRowWidth = oFontSize.Width
                                oLabelRect.Width = nLastRowWidth + m_nLegendColorWidth

                                ' An item that would cross the right edge starts a new row, except
                                ' the very first item at the origin, which is always placed even
                                ' if it is too wide.
                                If (oLabelRect.Right > oNewRect.Right) And Not (oLabelRect.X = oNewRect.Left And oLabelRect.Y = oNewRect.Top) Then 'no line break on the first pass
                                    oLabelRect.X = oNewRect.Left
                                    oLabelRect.Y = oLabelRect.Y + nRowHeight
                                End If

                                ' The swatch is no taller than the row, and it is centred
                                ' vertically in the row: with a row of 15 and a swatch height of 9
                                ' it starts 3 pixels down.
                                nColorHeight = IIf(m_nLegendColorHeight < oLabelRect.Height, m_nLegendColorHeight, oLabelRect.Height)

                                oColorRect.X = oLabelRect.Left
                                oColorRect.Y = oLabelRect.Top + ((oLabelRect.Height - nColorHeight) / 2)
                                oColorRect.Width = m_nLegendColorWidth
                                oColorRect.Height = nColorHeight
                                oLabelRect.X = oLabelRect.X + m_nLegendColorWidth

                                ' Each swatch is an ellipse in the series colour, followed by the
                                ' title with its bracketed legend value when GetLegendValue
                                ' returns non-empty text.
                                oGraphics.FillEllipse(New SolidBrush(oSeries.Color), oColorRect)
                                oGraphics.DrawString(sTitleText, m_fLegendFont, New SolidBrush(m_cLegendTextColor), oLabelRect, oSF)

                                oLabelRect.X = oLabelRect.Right
                            Next
                        End If
                        oGraphics.Dispose()
                        ' The old image is swapped out before it is disposed, so the control never
                        ' holds a disposed bitmap. When the legend ends up hidden, the new bitmap
                        ' and its graphics are disposed instead of being assigned.
                        Dim oOldImage As Image = m_oLegend.Image
                        m_oLegend.Image = oBitmap
                        If Not IsNothing(oOldImage) Then
                            oOldImage.Dispose()
                        End If
                    Else
                        m_oLegend.Visible = False
                        oGraphics.Dispose()
                        oBitmap.Dispose()
                    End If
                Else
                    m_oLegend.Visible = False
                End If
            End If
        End Sub
#End If

#End Region

    End Class
#End Region

End Class
