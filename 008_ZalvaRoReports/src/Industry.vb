' Paints an industry summary card: the industry and sector as a two-line caption, then a
' two-by-two grid of boxes. One pair shows a grade and the rank, both derived from Rank and Count;
' the other pair shows one-month and one-year growth. The properties only store values, and
' UpdateData, Resize and SizeChanged only invalidate. The Paint handler works out the rating and
' lays out every box from the control's current size. It draws nothing while Validator.IsNull
' reports Industry as null.
Option Strict Off
Option Explicit On

Imports System.Drawing.Color
Imports System.Graphics
Imports System.Math
Imports System.String

Imports ZalvaRo.Objects
Imports ZalvaRo.Objects.DrawingEx


Public Class Industry
    Inherits System.Windows.Forms.PictureBox

#Region " Members Variables "
    Private m_sIndustry As String = String.Empty
    Private m_sSector As String = String.Empty
    Private m_nRank As Integer = 0
    ''' <summary>
    ''' The growth fields start as NaN rather than zero until a caller supplies them. Rank and Count
    ''' start at zero, which leaves the derived rating at zero.
    ''' </summary>
    Private m_nGrowth1Mo As Double = Double.NaN
    Private m_nGrowth1Yr As Double = Double.NaN
    Private m_nCount As Integer = 0
    ''' <summary>
    ''' A ten-pixel gap used around the card and between the boxes.
    ''' </summary>
    Private Const m_nMargin As Double = 10
#End Region

#Region " Methods "
    Public Sub UpdateData()
        Invalidate()
    End Sub

#End Region

#Region " Properties "

    Public Property Industry() As String
        Get
            Return m_sIndustry
        End Get
        Set(ByVal Value As String)
            m_sIndustry = Value
        End Set
    End Property

    Public Property Sector() As String
        Get
            Return m_sSector
        End Get
        Set(ByVal Value As String)
            m_sSector = Value
        End Set
    End Property

    Public Property Rank() As Integer
        Get
            Return m_nRank
        End Get
        Set(ByVal Value As Integer)
            m_nRank = Value
        End Set
    End Property

    Public Property Growth1Mo() As Double
        Get
            Return m_nGrowth1Mo
        End Get
        Set(ByVal Value As Double)
            m_nGrowth1Mo = Value
        End Set
    End Property

    Public Property Growth1Yr() As Double
        Get
            Return m_nGrowth1Yr
        End Get
        Set(ByVal Value As Double)
            m_nGrowth1Yr = Value
        End Set
    End Property

    Public Property Count() As Integer
        Get
            Return m_nCount
        End Get
        Set(ByVal Value As Integer)
            m_nCount = Value
        End Set
    End Property

#End Region

    Private Sub Growth_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        If Not Validator.IsNull(m_sIndustry) Then

            With e.Graphics
                .Clear(White)
                Dim dc As New DrawingEx(e.Graphics)

                Dim nWidth, nHeight As Double
                nWidth = Me.Width - m_nMargin * 2
                nHeight = Me.Height
                ' Height is capped at 300 before the margins come off, so on a taller control the
                ' grid stops growing and the space below stays white. Width has no cap.
                If nHeight > 300 Then nHeight = 300
                nHeight -= m_nMargin * 2

                Dim nOrigWidth, nOrigHeight As Double
                nOrigWidth = nWidth
                nOrigHeight = nHeight

                Dim nInnerSize, nInnerHeight, nInnerWidth As Double
                ' The inner width subtracts the margin and 1, and the inner height subtracts 60
                ' and 1. For a 400 by 400 control, nWidth is 380, nHeight is 280, nInnerWidth is
                ' 369 and nInnerHeight is 219.
                nInnerWidth = nOrigWidth - m_nMargin - 1 : nInnerHeight = nOrigHeight - 60 - 1 : nInnerSize = nWidth

                'HEADER
                Dim rcHeader As New RectangleF
                rcHeader.X = m_nMargin
                rcHeader.Y = m_nMargin
                rcHeader.Width = nInnerSize
                rcHeader.Height = 20
                dc.DrawText(rcHeader, m_sIndustry, New Font("Arial", 10, FontStyle.Bold), Black, Transparent, DrawingEx.TextSizingType.Default, DrawingEx.HorizontalAlignment.LEFT, DrawingEx.VerticalAlignment.MIDDLE)
                'SUB HEADER
                Dim rcSubHeader As New RectangleF
                rcSubHeader.X = m_nMargin
                rcSubHeader.Y = rcHeader.Bottom
                rcSubHeader.Width = nInnerSize
                rcSubHeader.Height = 20
                dc.DrawText(rcSubHeader, m_sSector, New Font("Arial", 9, FontStyle.Regular), Gray, Transparent, DrawingEx.TextSizingType.Default, DrawingEx.HorizontalAlignment.LEFT, DrawingEx.VerticalAlignment.MIDDLE)

                ' This is set after both caption lines are drawn, so the cap applies only to the
                ' four boxes that follow.
                dc.MaxFontHeight = 40

                nInnerWidth = nInnerWidth * 0.5
                ' Halving gives each box half the inner area. In the 400 by 400 case each box is
                ' 184.5 by 109.5, and two boxes plus the 10-pixel gap between them end at x 389.
                nInnerHeight = nInnerHeight * 0.5

                Dim nRating As Double = 0
                ' The rating turns the rank into a 0 to 100 score, with rank 1 near the top: Count
                ' 200 and Rank 20 give (200 - 20) / 200 * 100 = 90. The guard keeps a Count of 0
                ' from dividing by zero and leaves unset values at 0. The / operator divides as
                ' Double, so the fraction is not truncated.
                If m_nRank > 0 AndAlso m_nCount > 0 Then _
                    nRating = ((m_nCount - m_nRank) / m_nCount) * 100

                'BOTTM LEFT
                Dim rcBottomLeft As New RectangleF

                rcBottomLeft.X = m_nMargin
                ' The rating pair sits right under the sub-title, and the growth pair sits below
                ' it. With a 400 by 400 control the first row spans y 60 to 169.5 and the second y
                ' 179.5 to 289.
                rcBottomLeft.Y = rcSubHeader.Bottom + m_nMargin
                rcBottomLeft.Width = nInnerWidth
                rcBottomLeft.Height = nInnerHeight

                dc.DrawTextBox(rcBottomLeft, "Industry Rating", Formatter.GetGrade(nRating), Double.NaN, Green, MintCream, ColorTranslatorEx.FromRatingValue(nRating), White, DarkSeaGreen, 1, DrawingEx.HorizontalAlignment.CENTER, DrawingEx.VerticalAlignment.MIDDLE, 20, m_nMargin)

                'BOTTON RIGHT
                Dim rcBottomRight As New RectangleF

                rcBottomRight.X = rcBottomLeft.Right + m_nMargin
                rcBottomRight.Y = rcSubHeader.Bottom + m_nMargin
                rcBottomRight.Width = rcBottomLeft.Width
                rcBottomRight.Height = rcBottomLeft.Height

                ' Only this box passes nRating as its fourth argument; the grade, 1-month and
                ' 1-year boxes pass NaN there. Its color, like the grade box's, comes from the
                ' same nRating.
                dc.DrawTextBox(rcBottomRight, "Industry Rank", Formatter.FormatNumber(m_nRank, 0), nRating, Green, MintCream, ColorTranslatorEx.FromRatingValue(nRating), White, DarkSeaGreen, 1, DrawingEx.HorizontalAlignment.CENTER, DrawingEx.VerticalAlignment.MIDDLE, 20, m_nMargin)


                'MIDDLE LEFT
                Dim rcMiddleLeft As New RectangleF

                rcMiddleLeft.X = m_nMargin
                rcMiddleLeft.Y = rcBottomRight.Bottom + m_nMargin
                rcMiddleLeft.Width = nInnerWidth
                rcMiddleLeft.Height = nInnerHeight

                ' The growth colors come from the raw growth value through
                ' ColorTranslatorEx.FromNumericValue, while the two rating boxes use
                ' FromRatingValue.
                dc.DrawTextBox(rcMiddleLeft, "Industry Growth (1-Month)", Formatter.GetGrowth(m_nGrowth1Mo, 2), Double.NaN, FromArgb(80, 80, 80), WhiteSmoke, ColorTranslatorEx.FromNumericValue(m_nGrowth1Mo), White, Silver, 1, DrawingEx.HorizontalAlignment.CENTER, DrawingEx.VerticalAlignment.MIDDLE, 20, m_nMargin)

                'MIDDLE RIGHT
                Dim rcMiddleRight As New RectangleF

                rcMiddleRight.X = rcMiddleLeft.Right + m_nMargin
                rcMiddleRight.Y = rcBottomRight.Bottom + m_nMargin
                rcMiddleRight.Width = rcMiddleLeft.Width
                rcMiddleRight.Height = rcMiddleLeft.Height

                dc.DrawTextBox(rcMiddleRight, "Industry Growth (1-Year)", Formatter.GetGrowth(m_nGrowth1Yr, 2), Double.NaN, FromArgb(80, 80, 80), WhiteSmoke, ColorTranslatorEx.FromNumericValue(m_nGrowth1Yr), White, Silver, 1, DrawingEx.HorizontalAlignment.CENTER, DrawingEx.VerticalAlignment.MIDDLE, 20, m_nMargin)

            End With
        End If
    End Sub

    Private Sub Growth_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Invalidate()
    End Sub

    'added to resolve resizing issue when screens are reduced from maximum size and dividers are not pre-moved.
    Private Sub Growth_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        Me.Invalidate()
    End Sub

End Class
