' Draws the chart's series shapes and legend inside the chart view, and holds each series' data
' and drawing settings. DrawLegend measures every series title, adding the value under an optional
' pointer position from GetLegendValue. It wraps the entries into rows and draws them only when
' those rows fit the given rectangle, and it records the legend area in m_oLegendRect. The private
' Draw routines each turn a data value into a height above oRect.Bottom using the view's
' m_nMinValue and m_nMaxValue, and they give each point a slot of oRect.Width / nCount, so they
' line up only while those bounds stay the same for one paint. ChartSeries keeps styling
' properties whose setters accept only not-yet-assigned values while IsLocked is True, and setting
' an indicator type relies on that to fill in only the defaults the caller has left open.
#Region " Imports "

Imports System
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Collections.Generic
Imports System.Runtime.InteropServices

Imports ZalvaRo.Data
Imports ZalvaRo.Objects
Imports ZalvaRo.Sessions

#End Region

Partial Public Class Chart
    Inherits System.Windows.Forms.UserControl

#Region " Chart.ChartView (Class) "

    Partial Public Class ChartView

#Region " Private Members "

#End Region

#Region " Public Methods "

        ''' <summary>
        ''' Makes two passes over oChartSeries that build the same text and widths. The first pass
        ''' counts rows and finds the widest entry, and the second places and paints the entries.
        ''' The legend sits 2 px in from the left and 1 px down from the top of oRect, and is 2 px
        ''' narrower than oRect. When nPointer is left at NaN, GetLegendValue returns empty and only
        ''' the titles are shown.
        ''' </summary>
        Public Sub DrawLegend(ByRef oGraphics As Graphics, ByVal oRect As RectangleF, Optional ByVal nPointer As Double = Double.NaN)

            If IsNothing(oRect) = False AndAlso IsNothing(oGraphics) = False Then

                Dim oFormat As New StringFormat()

                oFormat.Alignment = StringAlignment.Near
                oFormat.LineAlignment = StringAlignment.Center

                Dim nLegendLabelWidth As Double = 0
                Dim nLegendWidth As Double = 0
                Dim nLegendLabelHeight As Double = 0
                ' Row height comes from a fixed sample string, so every row is the same height
                ' whatever the titles contain.
                Dim nLegendHeight As Double = oGraphics.MeasureString("ABC", m_fLegendFont).Height
                Dim nLegendMaxWidth As Double = 0
                Dim nTotalHeight As Double = nLegendHeight

                Dim oSeries As Chart.ChartSeries

                Dim sLegendText As String = String.Empty
                Dim sLegendValue As String = String.Empty

                For Each oSeries In oChartSeries

                    sLegendValue = GetLegendValue(oSeries, oRect, nPointer)
                    ' A title "Close" with value "12.5" gives "Close [12.5]"; an empty value
                    ' leaves the bare title.
                    sLegendText = oSeries.Title & IIf(String.IsNullOrEmpty(sLegendValue) = False, " [" & sLegendValue & "]", String.Empty)

                    ' The entry width includes its swatch, which matches the text-rectangle width
                    ' the drawing pass gives each entry, so both passes break rows at the same
                    ' entries.
                    nLegendLabelWidth = oGraphics.MeasureString(sLegendText, m_fLegendFont).Width + m_nLegendColorWidth

                    nLegendWidth += nLegendLabelWidth

                    ' This first pass counts the rows the drawing pass below will use. A label
                    ' that overflows starts the next row, and each entry then takes one more
                    ' swatch width after its label.
                    If nLegendWidth > (oRect.Width - 2) Then
                        nLegendWidth = nLegendLabelWidth
                        nTotalHeight += nLegendHeight
                    End If

                    nLegendWidth += m_nLegendColorWidth

                    ' The widest entry is kept so the legend is drawn only if every entry fits on
                    ' a row by itself.
                    If nLegendLabelWidth > nLegendMaxWidth Then nLegendMaxWidth = nLegendLabelWidth

                Next

                ' m_oLegendRect is replaced on every call with a non-null graphics object, even
                ' when the fit check below fails and nothing is painted.
                m_oLegendRect = New RectangleF()

                m_oLegendRect.X = oRect.Left + 2
                m_oLegendRect.Y = oRect.Top + 1
                m_oLegendRect.Width = oRect.Width - 2
                m_oLegendRect.Height = nTotalHeight

                ' All rows must fit vertically, for example three rows of 15 px need oRect.Height
                ' of at least 45. The widest single entry must also fit across the legend width.
                If m_oLegendRect.Width <= oRect.Width And m_oLegendRect.Height <= oRect.Height And m_oLegendRect.Width >= nLegendMaxWidth Then

                    Dim oLegendRect As New RectangleF()
                    Dim oLegendColorRect As New RectangleF()

                    oLegendRect.X = m_oLegendRect.Left
                    oLegendRect.Y = m_oLegendRect.Top
                    oLegendRect.Width = 0
                    oLegendRect.Height = nLegendHeight

                    For Each oSeries In oChartSeries

                        sLegendValue = GetLegendValue(oSeries, oRect, nPointer)
                        sLegendText = oSeries.Title & IIf(String.IsNullOrEmpty(sLegendValue) = False, " [" & sLegendValue & "]", String.Empty)

                        nLegendLabelWidth = oGraphics.MeasureString(sLegendText, m_fLegendFont).Width
                        oLegendRect.Width = nLegendLabelWidth + m_nLegendColorWidth

                        ' Wraps to a new row only when the entry would pass the legend's right
                        ' edge and it is not the very first slot, so the first entry never leaves
                        ' an empty top row. Example with a 98 px legend and a 10 px swatch: the
                        ' first entry of 50 px ends at 50, so the next one starts at 60; a 60 px
                        ' second entry would end at 120, so it moves down a row.
                        If oLegendRect.Right > m_oLegendRect.Right And Not (oLegendRect.X = m_oLegendRect.Left And oLegendRect.Y = m_oLegendRect.Top) Then
                            oLegendRect.X = m_oLegendRect.Left
                            oLegendRect.Y += nLegendHeight
                        End If

                        ' The swatch is at most one row tall and is centred vertically. For
                        ' example, a 15 px row and a 10 px swatch give a top offset of 2.5 px.
                        nLegendLabelHeight = IIf(m_nLegendColorHeight < oLegendRect.Height, m_nLegendColorHeight, oLegendRect.Height)

                        oLegendColorRect.X = oLegendRect.Left
                        oLegendColorRect.Y = oLegendRect.Top + ((oLegendRect.Height - nLegendLabelHeight) / 2)
                        oLegendColorRect.Width = m_nLegendColorWidth
                        oLegendColorRect.Height = nLegendLabelHeight

                        ' The text begins after the swatch but keeps the label-plus-swatch width.
                        ' Setting X to Right afterwards therefore starts the next entry one swatch
                        ' width past the label's end, which is the same gap the first pass adds
                        ' per entry.
                        oLegendRect.X += m_nLegendColorWidth

                        Using oColorBrush As New SolidBrush(oSeries.Color), oTextBrush As New SolidBrush(m_cLegendTextColor)
                            oGraphics.FillEllipse(oColorBrush, oLegendColorRect)
                            oGraphics.DrawString(sLegendText, m_fLegendFont, oTextBrush, oLegendRect, oFormat)
                        End Using
                        oLegendRect.X = oLegendRect.Right

                    Next

                End If

            End If

        End Sub

        ''' <summary>
        ''' Returns an empty string unless oRect has a positive width and nPointer is a number
        ''' greater than 0. nPointer is measured in the same coordinates as oRect.Left. The result
        ''' is the value of the first point whose slot's right edge reaches the pointer plus half
        ''' the series width.
        ''' </summary>
        Private Function GetLegendValue(ByVal oSeries As Chart.ChartSeries, ByVal oRect As RectangleF, ByVal nPointer As Double) As String

            Dim sValue As String = String.Empty

            If IsNothing(oRect) = False AndAlso oRect.Width > 0 AndAlso Double.IsNaN(nPointer) = False AndAlso nPointer > 0 Then

                ' With no data points the double division gives infinity and the loop does not
                ' run, so the result is empty.
                Dim nScale As Double = oRect.Width / oSeries.Data.Count
                Dim nPosition As Double = oRect.Left
                Dim nIndex As Integer

                For nIndex = 0 To oSeries.Data.Count - 1
                    nPosition += nScale
                    ' Example: Left 0, Width 100 and 4 points give 25 px slots. Pointer 30 with
                    ' series width 2 gives a threshold of 31, which is first reached at edge 50,
                    ' so index 1 is chosen. A pointer past the last edge yields an empty string.
                    If nPosition >= (nPointer + (oSeries.Width / 2)) Then
                        sValue = oSeries.GetLegendValue(nIndex)
                        Exit For
                    End If
                Next

            End If

            Return sValue

        End Function

#End Region

#Region " Private Methods "

        ''' <summary>
        ''' Draws one segment from point nIndex to point nIndex+1, so the caller passes the current
        ''' and next values. If either value is NaN, nothing is drawn and the line shows a gap.
        ''' </summary>
        Private Sub DrawLine(ByRef oGraphics As Graphics, ByVal oRect As RectangleF, ByVal nIndex As Integer, ByVal nCount As Integer, ByVal oStyle As Chart.LineStyle, ByVal clrColor As Color, ByVal clrColor2 As Color, ByVal nWidth As Integer, ByVal nYValue As Double, ByVal _nYValue As Double)

            If Double.IsNaN(nYValue) = False And Double.IsNaN(_nYValue) = False Then

                Dim oClr As Color
                Dim oPen As Pen

                Dim nScale As Double = (oRect.Width / nCount)
                ' The 0.001 keeps the divisor above zero when the minimum and maximum are equal.
                ' Example: min 0, max 10 and a height of 100 give a factor of about 9.999 px per
                ' unit, so a value of 5 lands about 50 px above the bottom.
                Dim nFactor As Double = oRect.Height / ((m_nMaxValue - m_nMinValue) + 0.001)

                oClr = clrColor

                ' Color2 replaces the main colour for a segment whose starting value is negative.
                ' Color.Transparent is the value that turns this switch off.
                If nYValue < 0 And clrColor2 <> Color.Transparent Then
                    oClr = clrColor2
                End If

                ' Values become pixel heights above the bottom, so larger values sit higher on
                ' screen once subtracted from oRect.Bottom.
                nYValue = (nYValue - m_nMinValue) * nFactor
                _nYValue = (_nYValue - m_nMinValue) * nFactor

                Dim nPoint As New PointF(oRect.Left + (nIndex * nScale), oRect.Bottom - nYValue)
                Dim _nPoint As New PointF(oRect.Left + ((nIndex + 1) * nScale), oRect.Bottom - _nYValue)

                oPen = New Pen(oClr, nWidth)

                ' Any other style leaves the pen at its default solid dash.
                If oStyle = Chart.LineStyle.Dashed Then
                    oPen.DashCap = Drawing2D.DashCap.Round
                    oPen.DashStyle = Drawing2D.DashStyle.Dash
                ElseIf oStyle = Chart.LineStyle.Dotted Then
                    oPen.DashCap = Drawing2D.DashCap.Round
                    oPen.DashStyle = Drawing2D.DashStyle.Dot
                End If

                oGraphics.DrawLine(oPen, nPoint, _nPoint)
                oPen.Dispose()

            End If

        End Sub

        ''' <summary>
        ''' Draws a horizontal reference line at one value across the full width of the
        ''' rectangle. Like the series drawers, its scale has 0.001 added to the range.
        ''' </summary>
        Private Sub DrawSubLine(ByRef oGraphics As Graphics, ByVal oRect As RectangleF, ByVal oStyle As Chart.LineStyle, ByVal clrColor As Color, ByVal nWidth As Integer, ByVal nYValue As Double)

            If Double.IsNaN(nYValue) = False Then

                Dim oPen As Pen

                ' Uses the same value-to-pixel mapping as the series drawers, so the reference
                ' line lines up with series values at the same level.
                Dim nFactor As Double = oRect.Height / ((m_nMaxValue - m_nMinValue) + 0.001)

                nYValue = (nYValue - m_nMinValue) * nFactor

                Dim nPoint As New PointF(oRect.Left, oRect.Bottom - nYValue)
                Dim _nPoint As New PointF(oRect.Right, oRect.Bottom - nYValue)

                oPen = New Pen(clrColor, nWidth)

                If oStyle = Chart.LineStyle.Dashed Then
                    oPen.DashCap = Drawing2D.DashCap.Round
                    oPen.DashStyle = Drawing2D.DashStyle.Dash
                ElseIf oStyle = Chart.LineStyle.Dotted Then
                    oPen.DashCap = Drawing2D.DashCap.Round
                    oPen.DashStyle = Drawing2D.DashStyle.Dot
                End If

                oGraphics.DrawLine(oPen, nPoint, _nPoint)
                oPen.Dispose()

            End If

        End Sub

        ''' <summary>
        ''' Fills the slot for point nIndex between the levels nYValue and nYValue2, using the full
        ''' slot width. If either level is NaN, no bar is drawn.
        ''' </summary>
        Private Sub DrawBar(ByRef oGraphics As Graphics, ByVal oRect As RectangleF, ByVal nIndex As Integer, ByVal nCount As Integer, ByVal clrColor As Color, ByVal clrColor2 As Color, ByVal nYValue As Double, ByVal nYValue2 As Double, ByVal _nYValue As Double)

            If Double.IsNaN(nYValue) = False And Double.IsNaN(nYValue2) = False Then

                Dim oClr As Color
                Dim oBrush As SolidBrush

                Dim nScale As Double = (oRect.Width / nCount)
                Dim nFactor As Double = oRect.Height / ((m_nMaxValue - m_nMinValue) + 0.001)

                oClr = clrColor

                ' Color2 is chosen when the value is negative, or when _nYValue is a number and
                ' nYValue is below it, provided Color2 is not Transparent.
                If (nYValue < 0 Or (Double.IsNaN(_nYValue) = False AndAlso nYValue < _nYValue)) And clrColor2 <> Color.Transparent Then
                    oClr = clrColor2
                End If

                nYValue = (nYValue - m_nMinValue) * nFactor
                nYValue2 = (nYValue2 - m_nMinValue) * nFactor

                oBrush = New SolidBrush(oClr)

                Dim oRectBar As New RectangleF()

                oRectBar.X = oRect.Left + (nIndex * nScale)

                ' The bar's top edge is the higher of the two pixel levels, and its height is
                ' their difference. This way a bar draws the same whichever level is larger.
                If nYValue > nYValue2 Then
                    oRectBar.Y = oRect.Bottom - nYValue
                Else
                    oRectBar.Y = oRect.Bottom - nYValue2
                End If

                oRectBar.Width = nScale
                oRectBar.Height = Math.Abs(nYValue - nYValue2)

                oGraphics.FillRectangle(oBrush, oRectBar)
                oBrush.Dispose()

            End If

        End Sub

        ''' <summary>
        ''' Draws a tick on the slot's left half at nYValue2, a tick on its right half at nYValue,
        ''' and a vertical line at the slot's centre from nYValue3 to nYValue4.
        ''' </summary>
        Private Sub DrawHighLow(ByRef oGraphics As Graphics, ByVal oRect As RectangleF, ByVal nIndex As Integer, ByVal nCount As Integer, ByVal oStyle As Chart.LineStyle, ByVal clrColor As Color, ByVal clrColor2 As Color, ByVal nWidth As Integer, ByVal nYValue As Double, ByVal nYValue2 As Double, ByVal nYValue3 As Double, ByVal nYValue4 As Double)

            If Double.IsNaN(nYValue) = False And Double.IsNaN(nYValue2) = False Then

                Dim oClr As Color
                Dim oPen As Pen

                Dim nScale As Double = (oRect.Width / nCount)
                Dim nFactor As Double = oRect.Height / ((m_nMaxValue - m_nMinValue) + 0.001)

                ' When the range ends are missing, the vertical line falls back to spanning the
                ' two tick levels.
                If Double.IsNaN(nYValue3) Then nYValue3 = nYValue2
                If Double.IsNaN(nYValue4) Then nYValue4 = nYValue

                oClr = clrColor

                If nYValue < 0 And clrColor2 <> Color.Transparent Then
                    oClr = clrColor2
                End If

                nYValue = (nYValue - m_nMinValue) * nFactor
                nYValue2 = (nYValue2 - m_nMinValue) * nFactor
                nYValue3 = (nYValue3 - m_nMinValue) * nFactor
                nYValue4 = (nYValue4 - m_nMinValue) * nFactor

                oPen = New Pen(oClr, nWidth)

                If oStyle = Chart.LineStyle.Dashed Then
                    oPen.DashCap = Drawing2D.DashCap.Round
                    oPen.DashStyle = Drawing2D.DashStyle.Dash
                ElseIf oStyle = Chart.LineStyle.Dotted Then
                    oPen.DashCap = Drawing2D.DashCap.Round
                    oPen.DashStyle = Drawing2D.DashStyle.Dot
                End If

                ' Example: nIndex 2 and a 20 px slot put the left tick from x 40 to 50, the right
                ' tick from 50 to 60, and the vertical line at x 50.
                Dim nPoint As New PointF(oRect.Left + (nIndex * nScale), oRect.Bottom - nYValue2)
                Dim _nPoint As New PointF(oRect.Left + ((nIndex * nScale) + (nScale / 2)), oRect.Bottom - nYValue2)

                oGraphics.DrawLine(oPen, nPoint, _nPoint)

                nPoint = New PointF(oRect.Left + ((nIndex * nScale) + (nScale / 2)), oRect.Bottom - nYValue)
                _nPoint = New PointF(oRect.Left + ((nIndex + 1) * nScale), oRect.Bottom - nYValue)

                oGraphics.DrawLine(oPen, nPoint, _nPoint)

                nPoint = New PointF(oRect.Left + ((nIndex * nScale) + (nScale / 2)), oRect.Bottom - nYValue3)
                _nPoint = New PointF(oRect.Left + ((nIndex * nScale) + (nScale / 2)), oRect.Bottom - nYValue4)

                oGraphics.DrawLine(oPen, nPoint, _nPoint)

            End If

        End Sub

        ''' <summary>
        ''' Draws one candle in the slot of point nIndex. The body spans nYValue to nYValue2 and is
        ''' nWidth narrower than the slot, and the wick spans nYValue3 to nYValue4. If either body
        ''' value is NaN, nothing is drawn.
        ''' </summary>
        Private Sub DrawCandlestick(ByRef oGraphics As Graphics, ByVal oRect As RectangleF, ByVal nIndex As Integer, ByVal nCount As Integer, ByVal clrColor As Color, ByVal clrColor2 As Color, ByVal nWidth As Integer, ByVal nYValue As Double, ByVal nYValue2 As Double, ByVal nYValue3 As Double, ByVal nYValue4 As Double, ByVal _nYValue As Double)

            If Double.IsNaN(nYValue) = False And Double.IsNaN(nYValue2) = False Then

                Dim bIsUpClose As Boolean

                Dim oClr As Color
                Dim oPen As Pen
                Dim oFocusBrush As SolidBrush
                Dim oBodyBrush As SolidBrush

                Dim nScale As Double = (oRect.Width / nCount)
                Dim nFactor As Double = oRect.Height / ((m_nMaxValue - m_nMinValue) + 0.001)

                ' A missing range defaults to the body's own bounds, so the wick then lies
                ' entirely inside the body.
                If Double.IsNaN(nYValue3) Then nYValue3 = IIf(nYValue < nYValue2, nYValue, nYValue2)
                If Double.IsNaN(nYValue4) Then nYValue4 = IIf(nYValue > nYValue2, nYValue, nYValue2)

                ' With no _nYValue, the colour test below compares nYValue with nYValue2 instead.
                If Double.IsNaN(_nYValue) Then _nYValue = nYValue2

                oClr = clrColor

                If nYValue < _nYValue And clrColor2 <> Color.Transparent Then
                    oClr = clrColor2
                End If

                nYValue = (nYValue - m_nMinValue) * nFactor
                nYValue2 = (nYValue2 - m_nMinValue) * nFactor
                nYValue3 = (nYValue3 - m_nMinValue) * nFactor
                nYValue4 = (nYValue4 - m_nMinValue) * nFactor

                oPen = New Pen(oClr, nWidth)

                ' The wick's x is the body's centre. For example, a 20 px slot and a pen width of
                ' 2 give a body from the slot's left edge that is 18 px wide, with the wick 9 px
                ' in.
                Dim nPoint As New PointF(oRect.Left + (nIndex * nScale) + ((nScale - nWidth) / 2), oRect.Bottom - nYValue3)
                Dim _nPoint As New PointF(oRect.Left + (nIndex * nScale) + ((nScale - nWidth) / 2), oRect.Bottom - nYValue4)

                ' The wick is drawn before the body, so the background fill of a hollow body
                ' covers the part of the wick inside it.
                oGraphics.DrawLine(oPen, nPoint, _nPoint)

                oBodyBrush = New SolidBrush(m_cBackgroundColor)
                oFocusBrush = New SolidBrush(oClr)

                bIsUpClose = False

                Dim oRectBar As New RectangleF()

                oRectBar.X = oRect.Left + (nIndex * nScale)

                ' bIsUpClose is True when nYValue2 sits above nYValue. That candle is drawn as a
                ' solid fill, and the other case is drawn hollow.
                If nYValue2 > nYValue Then
                    oRectBar.Y = oRect.Bottom - nYValue2
                    bIsUpClose = True
                Else
                    oRectBar.Y = oRect.Bottom - nYValue
                End If

                oRectBar.Width = nScale - nWidth
                oRectBar.Height = Math.Abs(nYValue2 - nYValue)

                ' When the two values are equal, the body gets a height of one pen width.
                If oRectBar.Height <= 0 Then
                    oRectBar.Height = nWidth
                End If

                If bIsUpClose = True Then

                    ' A body no taller than the pen width is drawn as a single horizontal line at
                    ' its top instead of a rectangle.
                    If oRectBar.Height > nWidth Then
                        oGraphics.FillRectangle(oFocusBrush, oRectBar)
                    Else
                        nPoint = New PointF(oRectBar.Left, oRectBar.Top)
                        _nPoint = New PointF(oRectBar.Right, oRectBar.Top)

                        oGraphics.DrawLine(oPen, nPoint, _nPoint)

                    End If

                Else

                    ' A hollow body is filled with the view's background colour and then outlined
                    ' in the candle colour.
                    If oRectBar.Height > nWidth Then
                        oGraphics.FillRectangle(oBodyBrush, oRectBar)
                        oGraphics.DrawRectangle(oPen, oRectBar.X, oRectBar.Y, oRectBar.Width, oRectBar.Height)
                    Else
                        nPoint = New PointF(oRectBar.Left, oRectBar.Top)
                        _nPoint = New PointF(oRectBar.Right, oRectBar.Top)

                        oGraphics.DrawLine(oPen, nPoint, _nPoint)

                    End If

                End If

                oPen.Dispose()
                oBodyBrush.Dispose()
                oFocusBrush.Dispose()

            End If

        End Sub

        ''' <summary>
        ''' Builds a clockwise outline starting at the top-left corner. CornerSize is the width and
        ''' height of the square each corner arc is drawn in, and the straight edges are inset by
        ''' half of it, rounded by CInt. The returned path is disposable and belongs to the caller.
        ''' </summary>
        Private Function RoundedRectangle(ByVal Rect As RectangleF, ByVal CornerSize As Integer) As Drawing2D.GraphicsPath

            Dim oPath As New Drawing2D.GraphicsPath()
            Dim oRect As New RectangleF(Rect.Location, New SizeF(CornerSize, CornerSize))

            oPath.AddArc(oRect, 180, 90)

            oPath.AddLine(Rect.X + CInt(CornerSize / 2), Rect.Y, Rect.X + Rect.Width - CInt(CornerSize / 2), Rect.Y)

            oRect.X = Rect.Right - CornerSize
            oPath.AddArc(oRect, 270, 90)

            oPath.AddLine(Rect.X + Rect.Width, Rect.Y + CInt(CornerSize / 2), Rect.X + Rect.Width, Rect.Y + Rect.Height - CInt(CornerSize / 2))

            oRect.Y = Rect.Bottom - CornerSize
            oPath.AddArc(oRect, 0, 90)

            oPath.AddLine(Rect.X + CInt(CornerSize / 2), Rect.Y + Rect.Height, Rect.X + Rect.Width - CInt(CornerSize / 2), Rect.Y + Rect.Height)

            oRect.X = Rect.Left
            oPath.AddArc(oRect, 90, 90)

            oPath.AddLine(Rect.X, Rect.Y + CInt(CornerSize / 2), Rect.X, Rect.Y + Rect.Height - CInt(CornerSize / 2))

            Return oPath

        End Function

#End Region

    End Class

#End Region

#Region " Chart.LegendView (Class) "

    ' Used only by the legend drawn on a child control (Chart.ChartViewDraw.vb), which stays out of the build.
#If False Then
    Public Class LegendView : Inherits Control

        Private Local_Image As Image
        ''' <summary>
        ''' Supporting a transparent back colour lets this control be created with Color.Transparent
        ''' as its background.
        ''' </summary>
        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
            BackColor = Color.Transparent
        End Sub

        Public Property Image() As Image
            Get
                Return Local_Image
            End Get
            Set(ByVal value As Image)
                ' Invalidate makes a new image appear on the next paint.
                Local_Image = value
                Invalidate()
            End Set
        End Property

        Protected Overrides ReadOnly Property CreateParams() As CreateParams
            Get
                Dim cp As CreateParams = MyBase.CreateParams
                cp.ExStyle = &H20
                Return cp
            End Get
        End Property

        Protected Overrides Sub OnMove(ByVal e As EventArgs)
            MyBase.OnMove(e)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)

            ' The image is drawn at its own size from the control's top-left corner and is not
            ' scaled to the control.
            If Local_Image IsNot Nothing Then

                Dim rect As New Rectangle(0, 0, Local_Image.Width, Local_Image.Height)

                e.Graphics.FillRectangle(New SolidBrush(Color.Transparent), rect)
                e.Graphics.DrawImage(Local_Image, rect)

            End If
        End Sub

        'forgo Windows automatic painting of background
        Protected Overrides Sub OnPaintBackground(ByVal pevent As PaintEventArgs)
        End Sub

    End Class
#End If

#End Region

#Region " Chart.ChartSeries (Class) "

    Partial Public Class ChartSeries

#Region " Private Members "

        ''' <summary>
        ''' Holds the series' data points. DataItem reads and writes them, and GetLegendValue uses
        ''' their count to divide the width into slots.
        ''' </summary>
        Private oChartData As List(Of Chart.ChartData)
        Private _oChartData As List(Of Chart.ChartData)

        Private m_sName As String
        Private m_sTitle As String
        Private m_oType As Chart.ChartSeries.SeriesType
        Private m_oIndicatorType As Chart.Indicator.IndicatorType

        Private m_oLineType As Chart.LineType
        Private m_oLineStyle As Chart.LineStyle

        Private m_nWidth As Integer
        Private m_clrColor As Color
        Private m_clrColor2 As Color

        Private m_oSubLineStyle As Chart.LineStyle
        Private m_nSubLineWidth As Integer
        Private m_clrSubLineColor As Color

        Private m_bIsGroup As Boolean

        Private m_oParameters As ParameterList
        Private m_oLegendLabels As List(Of String)

        ''' <summary>
        ''' Each flag records that its property has been assigned. When IsLocked is True, a setter
        ''' writes only if its flag is still False.
        ''' </summary>
        Private m_bSetName As Boolean
        Private m_bSetTitle As Boolean
        Private m_bSetLineType As Boolean
        Private m_bSetLineStyle As Boolean
        Private m_bSetWidth As Boolean
        Private m_bSetColor As Boolean
        Private m_bSetColor2 As Boolean
        Private m_bSetSubLineStyle As Boolean
        Private m_bSetSubLineWidth As Boolean
        Private m_bSetSubLineColor As Boolean

        ''' <summary>
        ''' NaN is the default until a bound is assigned.
        ''' </summary>
        Private m_nMinValue As Double
        Private m_nMaxValue As Double

        Private m_bSetMinValue As Boolean
        Private m_bSetMaxValue As Boolean

        Private m_bIsLocked As Boolean

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Starts with every set flag False and the series unlocked, so the first locked assignment
        ''' to any styled property still takes effect. Color2 starts as Transparent, which the
        ''' drawing routines treat as having no second colour.
        ''' </summary>
        Public Sub New()
            oChartData = New List(Of Chart.ChartData)
            _oChartData = New List(Of Chart.ChartData)
            m_sName = String.Empty
            m_sTitle = String.Empty
            m_oType = SeriesType.Default
            m_oIndicatorType = Indicator.IndicatorType.None
            m_oLineType = LineType.Line
            m_oLineStyle = LineStyle.Solid
            m_nWidth = 1
            m_clrColor = Color.Black
            m_clrColor2 = Color.Transparent
            m_oSubLineStyle = LineStyle.None
            m_nSubLineWidth = 0
            m_clrSubLineColor = Color.Gray
            m_bIsGroup = False
            m_oParameters = New ParameterList("")
            m_oLegendLabels = New List(Of String)
            m_bSetName = False
            m_bSetTitle = False
            m_bSetLineType = False
            m_bSetLineStyle = False
            m_bSetWidth = False
            m_bSetColor = False
            m_bSetColor2 = False
            m_bSetSubLineStyle = False
            m_bSetSubLineWidth = False
            m_bSetSubLineColor = False
            m_nMinValue = Double.NaN
            m_nMaxValue = Double.NaN
            m_bSetMinValue = False
            m_bSetMaxValue = False
            m_bIsLocked = False
        End Sub

#End Region

#Region " Public Properties "

        Public Property Name() As String
            Get
                Return m_sName
            End Get
            Set(ByVal value As String)
                ' The value is written when the property is unset or when the series is unlocked.
                ' For example, after Name = "A" and IsLocked = True, a later Name = "B" is
                ' ignored; once unlocked, it would be accepted.
                If m_bSetName = False Or m_bIsLocked = False Then
                    m_sName = value
                    m_bSetName = True
                End If
            End Set
        End Property

        Public Property Title() As String
            Get
                Return m_sTitle
            End Get
            Set(ByVal value As String)
                If m_bSetTitle = False Or m_bIsLocked = False Then
                    m_sTitle = value
                    m_bSetTitle = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' This setter is not subject to the lock. IndicatorType also overwrites it with
        ''' SeriesType.Indicator.
        ''' </summary>
        Public Property Type() As Chart.ChartSeries.SeriesType
            Get
                Return m_oType
            End Get
            Set(ByVal value As Chart.ChartSeries.SeriesType)
                m_oType = value
            End Set
        End Property

        ''' <summary>
        ''' Setting None changes only the stored indicator type and leaves Type and all styling as
        ''' they were. Any other value switches Type to Indicator and applies that indicator's
        ''' defaults.
        ''' </summary>
        Public Property IndicatorType() As Chart.Indicator.IndicatorType
            Get
                Return m_oIndicatorType
            End Get
            Set(ByVal value As Chart.Indicator.IndicatorType)

                m_oIndicatorType = value

                If m_oIndicatorType <> Indicator.IndicatorType.None Then

                    m_oType = SeriesType.Indicator
                    ' Only the caller's own assignments stay marked as set afterwards.
                    Dim bSetName As Boolean = m_bSetName, bSetTitle As Boolean = m_bSetTitle, bSetLineType As Boolean = m_bSetLineType, bSetLineStyle As Boolean = m_bSetLineStyle
                    Dim bSetWidth As Boolean = m_bSetWidth, bSetColor As Boolean = m_bSetColor, bSetColor2 As Boolean = m_bSetColor2, bSetMinValue As Boolean = m_bSetMinValue
                    Dim bSetSubLineStyle As Boolean = m_bSetSubLineStyle, bSetSubLineWidth As Boolean = m_bSetSubLineWidth, bSetSubLineColor As Boolean = m_bSetSubLineColor, bSetMaxValue As Boolean = m_bSetMaxValue
                    ' With the lock on, only properties the caller has not assigned take the
                    ' indicator's values. For example, an earlier Color = Red survives while Width
                    ' receives the indicator's width.
                    IsLocked = True

                    Dim oIndicator As New Chart.Indicator()

                    oIndicator.Type = m_oIndicatorType

                    ' These assignments set the flags of the properties they fill, which is why
                    ' the saved flags are written back afterwards. The indicator defaults
                    ' therefore stay open to a later locked assignment.
                    Name = oIndicator.Name
                    Title = oIndicator.TitleEx
                    Me.LineType = oIndicator.LineType
                    Me.LineStyle = oIndicator.LineStyle
                    Color = oIndicator.Color
                    Color2 = oIndicator.Color2
                    Width = oIndicator.Width
                    SubLineStyle = oIndicator.SubLineStyle
                    SubLineColor = oIndicator.SubLineColor
                    SubLineWidth = oIndicator.SubLineWidth
                    MinValue = oIndicator.MinValue
                    MaxValue = oIndicator.MaxValue

                    ' Parameters and IsGroup have no lock, so the indicator's values always
                    ' replace the caller's.
                    Parameters = oIndicator.Parameters
                    IsGroup = oIndicator.IsGroup

                    m_bSetName = bSetName : m_bSetTitle = bSetTitle : m_bSetLineType = bSetLineType : m_bSetLineStyle = bSetLineStyle
                    m_bSetWidth = bSetWidth : m_bSetColor = bSetColor : m_bSetColor2 = bSetColor2 : m_bSetMinValue = bSetMinValue
                    m_bSetSubLineStyle = bSetSubLineStyle : m_bSetSubLineWidth = bSetSubLineWidth : m_bSetSubLineColor = bSetSubLineColor : m_bSetMaxValue = bSetMaxValue

                    ' The series is left unlocked afterwards, whatever IsLocked was before this
                    ' setter ran.
                    IsLocked = False

                End If

            End Set
        End Property

        Public Property LineType() As Chart.LineType
            Get
                Return m_oLineType
            End Get
            Set(ByVal value As Chart.LineType)
                If m_bSetLineType = False Or m_bIsLocked = False Then
                    m_oLineType = value
                    m_bSetLineType = True
                End If
            End Set
        End Property

        Public Property LineStyle() As Chart.LineStyle
            Get
                Return m_oLineStyle
            End Get
            Set(ByVal value As Chart.LineStyle)
                If m_bSetLineStyle = False Or m_bIsLocked = False Then
                    m_oLineStyle = value
                    m_bSetLineStyle = True
                End If
            End Set
        End Property

        Public Property Width() As Integer
            Get
                Return m_nWidth
            End Get
            Set(ByVal value As Integer)
                If m_bSetWidth = False Or m_bIsLocked = False Then
                    m_nWidth = value
                    m_bSetWidth = True
                End If
            End Set
        End Property

        Public Property Color() As Color
            Get
                Return m_clrColor
            End Get
            Set(ByVal value As Color)
                If m_bSetColor = False Or m_bIsLocked = False Then
                    m_clrColor = value
                    m_bSetColor = True
                End If
            End Set
        End Property

        Public Property Color2() As Color
            Get
                Return m_clrColor2
            End Get
            Set(ByVal value As Color)
                If m_bSetColor2 = False Or m_bIsLocked = False Then
                    m_clrColor2 = value
                    m_bSetColor2 = True
                End If
            End Set
        End Property

        Public Property SubLineStyle() As Chart.LineStyle
            Get
                Return m_oSubLineStyle
            End Get
            Set(ByVal value As Chart.LineStyle)
                If m_bSetSubLineStyle = False Or m_bIsLocked = False Then
                    m_oSubLineStyle = value
                    m_bSetSubLineStyle = True
                End If
            End Set
        End Property

        Public Property SubLineWidth() As Integer
            Get
                Return m_nSubLineWidth
            End Get
            Set(ByVal value As Integer)
                If m_bSetSubLineWidth = False Or m_bIsLocked = False Then
                    m_nSubLineWidth = value
                    m_bSetSubLineWidth = True
                End If
            End Set
        End Property

        Public Property SubLineColor() As Color
            Get
                Return m_clrSubLineColor
            End Get
            Set(ByVal value As Color)
                If m_bSetSubLineColor = False Or m_bIsLocked = False Then
                    m_clrSubLineColor = value
                    m_bSetSubLineColor = True
                End If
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

        Public Property MinValue() As Double
            Get
                Return m_nMinValue
            End Get
            Set(ByVal value As Double)
                ' This setter follows the same lock rule as the others. The same holds for
                ' MaxValue.
                If m_bSetMinValue = False Or m_bIsLocked = False Then
                    m_nMinValue = value
                    m_bSetMinValue = True
                End If
            End Set
        End Property

        Public Property MaxValue() As Double
            Get
                Return m_nMaxValue
            End Get
            Set(ByVal value As Double)
                If m_bSetMaxValue = False Or m_bIsLocked = False Then
                    m_nMaxValue = value
                    m_bSetMaxValue = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' This property only switches the rule the guarded setters check; it changes no stored
        ''' values.
        ''' </summary>
        Public Property IsLocked() As Boolean
            Get
                Return m_bIsLocked
            End Get
            Set(ByVal value As Boolean)
                m_bIsLocked = value
            End Set
        End Property

        ''' <summary>
        ''' Replaces the list that DataItem and GetLegendValue work on.
        ''' </summary>
        Public Property Data() As List(Of Chart.ChartData)
            Get
                Return oChartData
            End Get
            Set(ByVal value As List(Of Chart.ChartData))
                oChartData = value
            End Set
        End Property

#End Region

#Region " Public Indexers "

        ''' <summary>
        ''' An index outside 0 to Count - 1 makes the getter return Nothing and makes the setter do
        ''' nothing. The setter replaces an existing point and never adds one.
        ''' </summary>
        Public Property DataItem(Optional ByVal nIndex As Integer = 0) As Chart.ChartData
            Get
                If nIndex >= 0 And nIndex < oChartData.Count Then
                    Return oChartData(nIndex)
                Else
                    Return Nothing
                End If
            End Get
            Set(ByVal value As Chart.ChartData)
                If nIndex >= 0 And nIndex < oChartData.Count Then
                    oChartData(nIndex) = value
                End If
            End Set
        End Property

#End Region

    End Class

#End Region

End Class
