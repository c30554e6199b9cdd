' A picture-box control that paints a rating panel: an overall-score box and an overall-strength
' box side by side on top, then a framed column of six labelled bars below. Each score lives in a
' field that starts as NaN and is set through a property, and every setter except Industry clamps
' its value to 0–100 with GetRating. Setting a value does not redraw. Callers call UpdateData
' afterwards, and resizing also invalidates, so the Paint handler rebuilds the whole layout from
' the current Width and Height each time.
Imports System.Drawing
Imports ZalvaRo.Objects

Public Class Rating
    Inherits PictureBox

    Private Const m_sFontName As String = "Arial"
    ''' <summary>
    ''' Pixel gap used for the outer margin, the space between the two top boxes and the side indent
    ''' of the bars.
    ''' </summary>
    Private Const m_nMargin As Double = 10
    ''' <summary>
    ''' NaN marks a score that has not been set; it survives GetRating because both of its
    ''' comparisons are false for NaN.
    ''' </summary>
    Private m_nOverall As Double = Double.NaN
    Private m_nFinancial As Double = Double.NaN
    Private m_nTrend As Double = Double.NaN
    Private m_nGrowth As Double = Double.NaN
    Private m_nRisk As Double = Double.NaN
    Private m_nValue As Double = Double.NaN
    Private m_nIndustry As Double = Double.NaN

    Public Property Overall() As Double
        Get
            Return m_nOverall
        End Get
        Set(ByVal Value As Double)
            m_nOverall = GetRating(Value)
        End Set
    End Property
    Public Property Financial() As Double
        Get
            Return m_nFinancial
        End Get
        Set(ByVal Value As Double)
            m_nFinancial = GetRating(Value)
        End Set
    End Property
    Public Property Trend() As Double
        Get
            Return m_nTrend
        End Get
        Set(ByVal Value As Double)
            m_nTrend = GetRating(Value)
        End Set
    End Property
    Public Property Growth() As Double
        Get
            Return m_nGrowth
        End Get
        Set(ByVal Value As Double)
            m_nGrowth = GetRating(Value)
        End Set
    End Property
    Public Property Risk() As Double
        Get
            Return m_nRisk
        End Get
        Set(ByVal Value As Double)
            m_nRisk = GetRating(Value)
        End Set
    End Property
    Public Property Value() As Double
        Get
            Return m_nValue
        End Get
        Set(ByVal Value As Double)
            m_nValue = GetRating(Value)
        End Set
    End Property
    ''' <summary>
    ''' Stores the raw value without clamping; Paint maps it onto the 0–100 bar scale itself.
    ''' </summary>
    Public Property Industry() As Double
        Get
            Return m_nIndustry
        End Get
        Set(ByVal Value As Double)
            m_nIndustry = Value
        End Set
    End Property
    ''' <summary>
    ''' Property setters never repaint, so call this once after a batch of changes to get a single
    ''' redraw.
    ''' </summary>
    Public Sub UpdateData()
        Invalidate()
    End Sub
    Private Sub Rating_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' The whole surface is wiped first because every box and bar is redrawn from scratch on
        ' each paint.
        e.Graphics.Clear(Color.White)
        Dim dc As DrawingEx = New DrawingEx(e.Graphics)
        ' Example: a 300×200 control gives nWidth 280, nHeight 180, nContentWidth 269,
        ' nContentHeight 169 and nControlHeight 6.76.
        Dim nWidth As Double = Width - m_nMargin * 2
        Dim nHeight As Double = Height - m_nMargin * 2
        Dim nContentWidth As Double = nWidth - m_nMargin - 1
        Dim nContentHeight As Double = nHeight - m_nMargin - 1
        Dim nContentX As Double = m_nMargin
        ' Each bar is two of these units tall, with a third of a unit between bars and half a unit
        ' above the first. Six bars take 0.5 + 12 + 5/3 ≈ 14.17 units, about 0.567 of the content
        ' height, which fits inside the 0.6 left for the frame.
        Dim nControlHeight As Double = nContentHeight * 0.04
        Dim rcOverall As RectangleF = New RectangleF()
        rcOverall.X = 10
        rcOverall.Y = 10
        rcOverall.Width = nContentWidth * 0.5
        rcOverall.Height = nContentHeight * 0.4
        ' The grade text and the colour both come from the same overall score, so the box stays
        ' consistent with the strength box beside it.
        dc.DrawTextBox(rcOverall, "Overall Rating", ZalvaRo.Objects.Formatter.GetGrade(m_nOverall),
            m_nOverall, Color.Green, Color.MintCream, ColorTranslatorEx.FromRatingValue(m_nOverall, False),
            Color.White, Color.DarkSeaGreen, 1, DrawingEx.HorizontalAlignment.Center,
            DrawingEx.VerticalAlignment.Middle, 15, m_nMargin)
        Dim rcOverallStrength As RectangleF = New RectangleF()
        rcOverallStrength.X = rcOverall.Right + m_nMargin
        rcOverallStrength.Y = 10
        rcOverallStrength.Width = rcOverall.Width
        rcOverallStrength.Height = rcOverall.Height
        ' Spaces in the strength text become line breaks, so each word sits on its own line. NaN
        ' goes in the value slot where the first box passes the score.
        dc.DrawTextBox(rcOverallStrength, "Overall Strength", _
            ZalvaRo.Objects.Formatter.GetStrength(m_nOverall).Replace(" ", vbCrLf),
            Double.NaN, Color.FromArgb(80, 80, 80), Color.WhiteSmoke, ColorTranslatorEx.FromRatingValue(m_nOverall, _
            False), Color.White, Color.Silver, 1, DrawingEx.HorizontalAlignment.Center,
            DrawingEx.VerticalAlignment.Middle, 15, m_nMargin)
        ' The frame sits one margin below the top boxes, spans the full nWidth and takes the
        ' remaining 0.6 of the content height.
        Dim rcRating As RectangleF = New RectangleF()
        rcRating.X = rcOverall.X
        rcRating.Y = rcOverall.Bottom + m_nMargin
        rcRating.Width = nWidth
        rcRating.Height = nContentHeight - rcOverall.Height
        dc.DrawRectangle(rcRating, Color.Silver, 1)
        ' Each bar is indented by the margin on both sides, and the next one starts a third of a
        ' unit below the previous bar's Bottom.
        Dim rcFinancial As RectangleF = New RectangleF()
        rcFinancial.X = rcRating.X + nContentX
        rcFinancial.Y = rcRating.Top + nControlHeight / 2
        rcFinancial.Width = rcRating.Width - nContentX * 2
        rcFinancial.Height = nControlHeight * 2
        dc.DrawBar(rcFinancial, m_nFinancial, "Financial Strength", Color.Black, _
        ColorTranslatorEx.FromRatingValue(m_nFinancial, False), Color.White, Color.Silver, 1, Nothing)
        Dim rcGrowth As RectangleF = New RectangleF()
        rcGrowth.X = rcFinancial.X
        rcGrowth.Y = rcFinancial.Bottom + nControlHeight / 3
        rcGrowth.Width = rcFinancial.Width
        rcGrowth.Height = nControlHeight * 2
        dc.DrawBar(rcGrowth, m_nGrowth, "Growth", Color.Black, ColorTranslatorEx.FromRatingValue(m_nGrowth,
        False), Color.White, Color.Silver, 1, Nothing)
        Dim rcValue As RectangleF = New RectangleF()
        rcValue.X = rcGrowth.X
        rcValue.Y = rcGrowth.Bottom + nControlHeight / 3
        rcValue.Width = rcGrowth.Width
        rcValue.Height = nControlHeight * 2
        dc.DrawBar(rcValue, m_nValue, "Value (Overvalued)|Undervalued", Color.Black,
            ColorTranslatorEx.FromRatingValue(m_nValue, False), Color.White,
            Color.Silver, 1, Nothing)
        ' Zero, negative or NaN input leaves the bar at 0. Otherwise, for example, 43 gives (215 −
        ' 43) / 215 × 100 = 80, so a larger input gives a shorter bar and 215 gives 0.
        Dim nIndustry As Double = 0
        If m_nIndustry > 0 Then
            nIndustry = (215 - m_nIndustry) / 215 * 100
        End If
        Dim rcIndustry As RectangleF = New RectangleF()
        rcIndustry.X = rcValue.X
        rcIndustry.Y = rcValue.Bottom + nControlHeight / 3
        rcIndustry.Width = rcValue.Width
        rcIndustry.Height = nControlHeight * 2
        dc.DrawBar(rcIndustry, nIndustry, "Industry", Color.Black, ColorTranslatorEx.FromRatingValue(nIndustry,
            False), Color.White, Color.Silver, 1, Nothing)
        Dim rcTrend As RectangleF = New RectangleF()
        rcTrend.X = rcIndustry.X
        rcTrend.Y = rcIndustry.Bottom + nControlHeight / 3
        rcTrend.Width = rcIndustry.Width
        rcTrend.Height = nControlHeight * 2
        dc.DrawBar(rcTrend, m_nTrend, "Trend (Overbought)|Oversold", Color.Black, _
        ColorTranslatorEx.FromRatingValue(m_nTrend, False), Color.White, Color.Silver, 1, _
        Nothing)
        Dim rcRisk As RectangleF = New RectangleF()
        rcRisk.X = rcTrend.X
        rcRisk.Y = rcTrend.Bottom + nControlHeight / 3
        rcRisk.Width = rcTrend.Width
        rcRisk.Height = nControlHeight * 2
        ' Only the colour uses an inverted value: 30 gives 70, and 100 or more is forced up to 1.
        ' NaN or non-positive input keeps 0. The bar itself is drawn from m_nRisk.
        Dim nRisk As Double = 0
        If Not Double.IsNaN(m_nRisk) AndAlso m_nRisk > 0 Then
            nRisk = 100 - m_nRisk
            If nRisk <= 0 Then
                nRisk = 1
            End If
        End If
        dc.DrawBar(rcRisk, m_nRisk, "Risk (Low)|High", Color.Black, _
        ColorTranslatorEx.FromRatingValue(nRisk, False), _
    Color.White, Color.Silver, 1, Nothing)
    End Sub
    ''' <summary>
    ''' Both size events invalidate because every rectangle in Paint is derived from Width and
    ''' Height.
    ''' </summary>
    Private Sub Rating_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Invalidate()
    End Sub
    Private Sub Rating_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        Invalidate()
    End Sub
    ''' <summary>
    ''' Clamps to the 0–100 bar range: −5 becomes 0, 120 becomes 100, and NaN is returned unchanged.
    ''' </summary>
    Private Function GetRating(ByVal nRating As Double) As Double
        If nRating < 0 Then
            nRating = 0
        End If
        If nRating > 100 Then
            nRating = 100
        End If
        Return nRating
    End Function
End Class
