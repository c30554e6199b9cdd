' Paints a market risk panel. Across the top are two boxes, for overall risk and for the
' probability of correction. Below them is a framed stack of six horizon bars, Today through Last
' Month, and at the bottom a framed Volatility bar. Each property setter clamps its value into 0
' to 100 through GetRating, and UpdateData and the size events only invalidate. The Paint handler
' draws from the stored values whether or not they were set, so the layout appears even while
' every value is still NaN.
Option Strict Off
Option Explicit On

Imports ZalvaRo.Objects
Imports ZalvaRo.Objects.DrawingEx
Imports System.Math
Imports System.String
Imports System.Drawing.Color
Imports System.Graphics

Public Class MartketAnalysis
   Inherits System.Windows.Forms.PictureBox

#Region " Constants "
   Private Const m_sFontName As String = "Arial"
   Private Const m_nMargin As Double = 10
#End Region

#Region " Member Variables "
    'Market Risk
    Private m_nOverall As Double = Double.NaN
    Private m_nToday As Double = Double.NaN
    Private m_nTomorrow As Double = Double.NaN
    Private m_nNextWeek As Double = Double.NaN
    Private m_nNextMonth As Double = Double.NaN
    Private m_nLastWeek As Double = Double.NaN
    Private m_nLastMonth As Double = Double.NaN

    'Intermediate Analysis
    Private m_nProbability As Double = Double.NaN
    Private m_nVolatility As Double = Double.NaN
#End Region

#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub
#End Region

#Region " Properties "
    ''' <summary>
    ''' Every setter in this region stores its value through GetRating. The fields therefore hold
    ''' either 0 to 100 or NaN, their starting value, which GetRating leaves alone. A negative
    ''' Overall is stored as 0, and Paint then treats it as missing.
    ''' </summary>
    Public Property Overall() As Double
        Get
            Return m_nOverall
        End Get
        Set(ByVal Value As Double)
            m_nOverall = GetRating(Value)
        End Set
    End Property

    Public Property Today() As Double
        Get
            Return m_nToday
        End Get
        Set(ByVal Value As Double)
            m_nToday = GetRating(Value)
        End Set
    End Property

    Public Property Tomorrow() As Double
        Get
            Return m_nTomorrow
        End Get
        Set(ByVal Value As Double)
            m_nTomorrow = GetRating(Value)
        End Set
    End Property

    Public Property NextWeek() As Double
        Get
            Return m_nNextWeek
        End Get
        Set(ByVal Value As Double)
            m_nNextWeek = GetRating(Value)
        End Set
    End Property

    Public Property NextMonth() As Double
        Get
            Return m_nNextMonth
        End Get
        Set(ByVal Value As Double)
            m_nNextMonth = GetRating(Value)
        End Set
    End Property

    Public Property LastWeek() As Double
        Get
            Return m_nLastWeek
        End Get
        Set(ByVal Value As Double)
            m_nLastWeek = GetRating(Value)
        End Set
    End Property

    Public Property LastMonth() As Double
        Get
            Return m_nLastMonth
        End Get
        Set(ByVal Value As Double)
            m_nLastMonth = GetRating(Value)
        End Set
    End Property

    Public Property Probability() As Double
        Get
            Return m_nProbability
        End Get
        Set(ByVal Value As Double)
            m_nProbability = GetRating(Value)
        End Set
    End Property

    Public Property Volatility() As Double
        Get
            Return m_nVolatility
        End Get
        Set(ByVal Value As Double)
            m_nVolatility = GetRating(Value)
        End Set
    End Property

#End Region

#Region " Methods "

    Public Sub UpdateData()
        Invalidate()
    End Sub

    Private Sub Rating_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        With e.Graphics
            .Clear(White)
            Dim dc As New DrawingEx(e.Graphics)

            Dim nWidth, nHeight As Double
            nWidth = Me.Width - 20
            nHeight = Me.Height - 20

            Dim nOrigWidth, nOrigHeight As Double
            nOrigWidth = nWidth - m_nMargin - 1
            nOrigHeight = nHeight - 20 - 1

            Dim nInnerSize, nInnerHeight, nInnerWidth, nSectionHeight As Double
            nInnerWidth = nOrigWidth : nInnerHeight = nOrigHeight : nInnerSize = nWidth
            ' All vertical spacing below scales from nSectionHeight, which is 3.9 percent of the
            ' inner height. For a 400 by 600 control, nWidth is 380, nInnerWidth is 369,
            ' nInnerHeight is 559 and nSectionHeight is about 21.8.
            nSectionHeight = nInnerHeight * 0.039


            ' Without an overall rating the box shows Today's, as it stands at this paint.
            Dim nOverall As Double = m_nOverall
            If Double.IsNaN(nOverall) OrElse nOverall <= 0 Then nOverall = m_nToday


            'Analysis Area
            'TOP LEFT - Overall Risk
            Dim rc1 As New RectangleF
            rc1.X = 10
            rc1.Y = 10
            ' The top boxes take half the inner width and 30 percent of the inner height. In the
            ' 400 by 600 case rc1 is 184.5 by 167.7 at (10, 10) and rc2 starts at x 204.5. The
            ' pair ends at x 389, while the frames below end at x 390.
            rc1.Width = nInnerWidth * 0.5
            rc1.Height = nInnerHeight * 0.3

            ' Spaces in the Formatter.GetRisk text are turned into line breaks, so each word gets
            ' its own line inside the box.
            dc.DrawTextBox(rc1, "Overall Risk", Formatter.GetRisk(nOverall).Replace(" ", vbCrLf), Double.NaN, Green, MintCream, ColorTranslatorEx.FromRatingValue(nOverall, True), White, DarkSeaGreen, 1, DrawingEx.HorizontalAlignment.CENTER, DrawingEx.VerticalAlignment.MIDDLE, 15, m_nMargin)

            'TOP RIGHT - Probability Of Correction
            Dim rc2 As New RectangleF
            rc2.X = rc1.Right + m_nMargin
            rc2.Y = 10
            rc2.Width = rc1.Width
            rc2.Height = rc1.Height

            dc.DrawTextBox(rc2, "Probability Of Correction", Formatter.GetProbabilityStr(m_nProbability, 100, 1), Double.NaN, FromArgb(80, 80, 80), WhiteSmoke, ColorTranslatorEx.FromRatingValue(m_nProbability, True), White, Silver, 1, DrawingEx.HorizontalAlignment.CENTER, DrawingEx.VerticalAlignment.MIDDLE, 15, m_nMargin)

            'BOTTOM - Volatility
            Dim rc7 As New RectangleF
            rc7.X = rc1.X
            ' The volatility frame is pinned to the bottom. Its top is 30 + nInnerHeight - 3 *
            ' nSectionHeight, so its bottom always lands at the control height minus 11, which is
            ' y 589 on a 600-pixel control.
            rc7.Y = rc1.Bottom + 20 + (nInnerHeight - rc1.Height - nSectionHeight * 3)
            rc7.Width = nWidth
            rc7.Height = nSectionHeight * 3
            dc.DrawRectangle(rc7, Silver, 1)

            Dim rc6 As New RectangleF
            rc6.X = rc7.X + m_nMargin
            ' The bar is two sections tall inside a three-section frame, leaving a third of a
            ' section above it and two thirds below.
            rc6.Y = rc7.Top + nSectionHeight / 3
            rc6.Width = rc7.Width - m_nMargin * 2
            rc6.Height = nSectionHeight * 2
            dc.DrawBar(rc6, m_nVolatility, "Volatility", Black, ColorTranslatorEx.FromRatingValue(m_nVolatility, True), White, Silver, 1, Nothing)

            'Market Risk
            'Market Overall Risk
            'BORDER
            Dim rc8 As New RectangleF
            rc8.X = rc1.X
            rc8.Y = rc1.Bottom + m_nMargin
            rc8.Width = nWidth
            ' The risk frame takes the height left after the top boxes and the volatility frame.
            ' It starts 10 pixels under rc1 and ends 10 pixels above rc7, spanning about y 187.7
            ' to 513.6 in the 400 by 600 case.
            rc8.Height = nInnerHeight - rc1.Height - rc7.Height
            dc.DrawRectangle(rc8, Silver, 1)

            Dim rc9 As New RectangleF
            rc9.X = rc8.X + m_nMargin
            ' The six bars need about 14.2 sections: a half-section top offset, two sections per
            ' bar and a third of a section between bars. That is about 0.553 of the inner height,
            ' against a frame of about 0.583, so the stack always fits. In the 600-pixel case that
            ' is 308.9 pixels within 325.9.
            rc9.Y = rc8.Top + nSectionHeight / 2
            rc9.Width = rc8.Width - m_nMargin * 2
            rc9.Height = nSectionHeight * 2
            ' Each bar takes the stored value directly, so a horizon that was never set reaches
            ' DrawBar as NaN.
            dc.DrawBar(rc9, m_nToday, "Today", Black, ColorTranslatorEx.FromRatingValue(m_nToday, True), White, Silver, 1, Nothing)

            'Market Tomorrow Risk
            Dim rc10 As New RectangleF
            rc10.X = rc9.X
            rc10.Y = rc9.Bottom + nSectionHeight / 3
            rc10.Width = rc9.Width
            rc10.Height = nSectionHeight * 2
            dc.DrawBar(rc10, m_nTomorrow, "Tomorrow", Black, ColorTranslatorEx.FromRatingValue(m_nTomorrow, True), White, Silver, 1, Nothing)

            'Market Next Week Risk
            Dim rc11 As New RectangleF
            rc11.X = rc10.X
            rc11.Y = rc10.Bottom + nSectionHeight / 3
            rc11.Width = rc10.Width
            rc11.Height = nSectionHeight * 2
            dc.DrawBar(rc11, m_nNextWeek, "Next Week", Black, ColorTranslatorEx.FromRatingValue(m_nNextWeek, True), White, Silver, 1, Nothing)

            'Market Next Month Risk
            Dim rc12 As New RectangleF
            rc12.X = rc11.X
            rc12.Y = rc11.Bottom + nSectionHeight / 3
            rc12.Width = rc11.Width
            rc12.Height = nSectionHeight * 2
            dc.DrawBar(rc12, m_nNextMonth, "Next Month", Black, ColorTranslatorEx.FromRatingValue(m_nNextMonth, True), White, Silver, 1, Nothing)

            'Market Last Week Risk
            Dim rc13 As New RectangleF
            rc13.X = rc12.X
            rc13.Y = rc12.Bottom + nSectionHeight / 3
            rc13.Width = rc12.Width
            rc13.Height = nSectionHeight * 2
            dc.DrawBar(rc13, m_nLastWeek, "Last Week", Black, ColorTranslatorEx.FromRatingValue(m_nLastWeek, True), White, Silver, 1, Nothing)

            'Market Last Month Risk
            Dim rc14 As New RectangleF
            rc14.X = rc13.X
            rc14.Y = rc13.Bottom + nSectionHeight / 3
            rc14.Width = rc13.Width
            rc14.Height = nSectionHeight * 2
            dc.DrawBar(rc14, m_nLastMonth, "Last Month", Black, ColorTranslatorEx.FromRatingValue(m_nLastMonth, True), White, Silver, 1, Nothing)

        End With
    End Sub

    Private Sub Rating_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Invalidate()
    End Sub

    'Ensure Rating Stays Within 0 To 100
    Private Function GetRating(ByVal nRating As Double) As Double

        'Check For Negative And Positive Rating
        If nRating < 0 Then nRating = 0
        ' NaN fails both comparisons and is returned unchanged, so an unset value stays distinct
        ' from 0. For example, -5 becomes 0 and 130 becomes 100.
        If nRating > 100 Then nRating = 100

        Return nRating

    End Function

    'Ensure Object Gets The Proper Rating
    Private Function GetRisk(ByVal nRisk As Double) As Double

        ' Inverts a positive value on a 0 to 100 scale, with 1 as the floor: 30 gives 70, and 100
        ' gives 0, which is raised to 1. Zero, negative and NaN inputs come back unchanged.
        If Not Double.IsNaN(nRisk) Then

            If nRisk > 0 Then
                nRisk = 100 - nRisk

                'Ensure Minimum Value
                If nRisk <= 0 Then _
                   nRisk = 1
            End If

        End If


        Return nRisk

    End Function

    'added to resolve resizing issue when screens are reduced from maximum size and dividers are not pre-moved.
    Private Sub Rating_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged

        Me.Invalidate()
    End Sub


#End Region

End Class
