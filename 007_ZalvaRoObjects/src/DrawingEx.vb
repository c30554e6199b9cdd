' Draws boxes, bars and auto-sized text onto a GDI+ Graphics held by the instance, which must be
' set through the constructor or the Graphics property before any drawing call. DrawTextBox is the
' composite: it lays out a title band, a text area and an optional value bar, then calls
' FillRectangle, DrawRectangle, DrawLine, DrawText and DrawBar. Fitted text goes through
' GetMaximumTextSize, which steps the pixel size down until MeasureString fits, optionally capped
' by MaxFontHeight or MaxFontSize. m_bIgnoreFontCap is state shared by DrawTextBox and
' GetMaximumTextSize, set before one call and cleared after that measurement.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Math

Public Class DrawingEx

    ''' <summary>
    ''' Assigned straight to StringFormat.Alignment, so the order must stay Left, Center, Right to
    ''' match StringAlignment Near, Center, Far.
    ''' </summary>
    Public Enum HorizontalAlignment
        Left
        Center
        Right
    End Enum

    ''' <summary>
    ''' Assigned straight to StringFormat.LineAlignment, so Top, Middle, Bottom must keep lining up
    ''' with Near, Center, Far.
    ''' </summary>
    Public Enum VerticalAlignment
        Top
        Middle
        Bottom
    End Enum

    ''' <summary>
    ''' Default draws with the given font as is. Filled stretches glyph outlines to cover the whole
    ''' rectangle. Fitted picks the largest whole pixel size that still fits.
    ''' </summary>
    Public Enum TextSizingType
        [Default]
        Filled
        Fitted
    End Enum

    Private m_oGraphics As Graphics
    ''' <summary>
    ''' Fallback whenever a caller passes Nothing as the font, sized in pixels. DrawTextBox also
    ''' takes its family and size for the bold body text.
    ''' </summary>
    Private m_fFont As New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Pixel)
    ''' <summary>
    ''' NaN means no cap. MaxFontSize is an absolute pixel size, while MaxFontHeight is a percentage
    ''' of the target rectangle height and wins when both are set.
    ''' </summary>
    Private m_nMaxFontSize As Double = Double.NaN
    Private m_nMaxFontHeight As Double = Double.NaN
    ''' <summary>
    ''' When True, the next GetMaximumTextSize call ignores both caps, and that call resets the
    ''' flag.
    ''' </summary>
    Private m_bIgnoreFontCap As Boolean = False

    ' ********************************************************************************
    ' Graphics
    ' ********************************************************************************
    Public Property Graphics() As System.Drawing.Graphics
        Get
            Return m_oGraphics
        End Get
        Set(ByVal Value As Graphics)
            m_oGraphics = Value
        End Set
    End Property

    ' ********************************************************************************
    ' Font
    ' ********************************************************************************
    Public Property Font() As Font
        Get
            Return m_fFont
        End Get
        Set(ByVal Value As Font)
            m_fFont = Value
        End Set
    End Property

    ' ********************************************************************************
    ' MaxFontSize
    ' ********************************************************************************
    Public Property MaxFontSize() As Double
        Get
            Return m_nMaxFontSize
        End Get
        Set(ByVal Value As Double)
            m_nMaxFontSize = Value
        End Set
    End Property

    ' ********************************************************************************
    ' MaxFontHeight
    ' ********************************************************************************
    Public Property MaxFontHeight() As Double
        Get
            Return m_nMaxFontHeight
        End Get
        Set(ByVal Value As Double)
            m_nMaxFontHeight = Value
        End Set
    End Property

    ' ********************************************************************************
    ' (NEW)
    ' ********************************************************************************
    Public Sub New()
    End Sub
    ' ********************************************************************************
    ' (NEW)
    ' ********************************************************************************
    Public Sub New(ByRef oGraphics As Graphics)
        ' Only stores the reference; nothing in this class disposes the Graphics.
        m_oGraphics = oGraphics
    End Sub

    ' ********************************************************************************
    ' DrawLine
    ' ********************************************************************************
    Public Sub DrawLine(ByVal clrColor As Color, ByVal nWidth As Integer, ByVal pt As Point, ByVal pt2 As Point)
        If Not IsNothing(pt) AndAlso Not IsNothing(pt2) Then
            ' A new pen per call, disposed right after, with its width in the Graphics world
            ' units.
            Using oPen As New Pen(clrColor, nWidth)
                m_oGraphics.DrawLine(oPen, pt.X, pt.Y, pt2.X, pt2.Y)
            End Using
        End If
    End Sub

    ' ********************************************************************************
    ' DrawTextBox
    ' ********************************************************************************
    Public Sub DrawTextBox(ByVal oRect As RectangleF, ByVal sTitle As String, ByVal sText As String, ByVal nValue As Double, ByVal clrTitleFG As Color, ByVal clrTitleBG As Color, ByVal clrTextFG As Color, ByVal clrTextBG As Color, ByVal clrBdr As Color, ByVal nBdrSize As Integer, Optional ByVal hAlign As HorizontalAlignment = HorizontalAlignment.Center, Optional ByVal vAlign As VerticalAlignment = VerticalAlignment.Middle, Optional ByVal nTitleHeight As Double = 15, Optional ByVal nValueHeight As Double = 10)
        If Not IsNothing(oRect) AndAlso oRect.Width > 0 AndAlso oRect.Height > 0 Then
            Dim nBarHalfY As Double = 0
            Dim oTitleRect As RectangleF
            Dim oValueRect As RectangleF
            Dim oTextRect As RectangleF

            ' Heights are percentages of the box. Take a 200 by 100 box at the origin with the
            ' defaults 15 and 10: the title band is 15 high across the full width. The bar is
            ' inset 10 on the left, right and bottom, giving x 10, y 80, width 180 and height 10.
            nBarHalfY = (oRect.Height * (nTitleHeight / 100))
            oTitleRect = New RectangleF
            oTitleRect.X = oRect.X
            oTitleRect.Y = oRect.Y
            oTitleRect.Width = oRect.Width
            oTitleRect.Height = nBarHalfY

            nBarHalfY = (oRect.Height * (nValueHeight / 100))
            oValueRect = New RectangleF
            oValueRect.X = oRect.X + 10
            oValueRect.Y = oRect.Bottom - nBarHalfY - 10
            oValueRect.Width = oRect.Width - 20
            oValueRect.Height = nBarHalfY

            ' With no value the bar gets zero height, so the text area takes all the space below
            ' the title.
            If Double.IsNaN(nValue) Then
                oValueRect.Height = 0
            End If

            oTextRect = New RectangleF
            oTextRect.X = oTitleRect.X
            oTextRect.Y = oTitleRect.Bottom
            oTextRect.Width = oTitleRect.Width
            ' Starts at the title bottom and loses the title and bar heights; with the numbers
            ' above it starts at y 15 and is 75 high.
            oTextRect.Height = oRect.Height - oTitleRect.Height - oValueRect.Height

            ' Backgrounds are filled first so the border and the divider under the title are drawn
            ' over them.
            FillRectangle(oTitleRect, clrTitleBG)
            FillRectangle(oTextRect, clrTextBG)
            DrawRectangle(oRect, clrBdr, nBdrSize)
            DrawLine(clrBdr, nBdrSize, New Point(oRect.Left, oTitleRect.Bottom), New Point(oRect.Right, oTitleRect.Bottom))
            ' Negative Inflate shrinks each side: 5 percent of the width from left and right, and
            ' 10 percent of the height from top and bottom.
            oTitleRect.Inflate(oTitleRect.Width * -0.05, oTitleRect.Height * -0.1)
            ' The title must fill its band whatever MaxFontHeight or MaxFontSize say, so the caps
            ' are switched off for exactly this call. GetMaximumTextSize clears the flag itself,
            ' and the reset below clears it again.
            m_bIgnoreFontCap = True
            DrawText(oTitleRect, sTitle, Nothing, clrTitleFG, clrTitleBG, DrawingEx.TextSizingType.Fitted, HorizontalAlignment.Center, VerticalAlignment.Middle)
            m_bIgnoreFontCap = False
            oTextRect.Inflate(oTextRect.Width * -0.05, oTextRect.Height * -0.05)
            ' Body text is always bold in the default font family and uses the caller's alignment.
            DrawText(oTextRect, sText, New Font(m_fFont.FontFamily, m_fFont.Size, FontStyle.Bold), clrTextFG, clrTextBG, DrawingEx.TextSizingType.Fitted, hAlign, vAlign)
            ' The bar fill uses the text foreground and the remainder uses the text background,
            ' with a 1-wide silver border and no label.
            DrawBar(oValueRect, nValue, String.Empty, Color.Transparent, clrTextFG, clrTextBG, Color.Silver, 1)
        End If
    End Sub

    ' ********************************************************************************
    ' DrawText
    ' ********************************************************************************
    Public Sub DrawText(ByVal oRect As RectangleF, ByVal sText As String, ByVal oFont As Font, ByVal clrTextFG As Color, ByVal clrTextBG As Color, Optional ByVal oType As TextSizingType = TextSizingType.Default, Optional ByVal hAlign As HorizontalAlignment = HorizontalAlignment.Center, Optional ByVal vAlign As VerticalAlignment = VerticalAlignment.Middle)
        ' Empty text or an empty rectangle draws nothing, not even the background.
        If Not String.IsNullOrEmpty(sText) AndAlso Not IsNothing(oRect) AndAlso oRect.Width > 0 AndAlso oRect.Height > 0 Then
            ' FillRectangle skips Transparent, which is how DrawBar draws labels without covering
            ' the bar.
            FillRectangle(oRect, clrTextBG)

            If IsNothing(oFont) Then
                oFont = m_fFont
            End If

            Dim oFormat As New StringFormat()
            oFormat.Alignment = hAlign
            oFormat.LineAlignment = vAlign

            If oType = DrawingEx.TextSizingType.Filled Then
                Dim myPath As New GraphicsPath()

                ' The outline is built at an em size equal to the rectangle height, then its real
                ' bounds are mapped onto the rectangle by an affine matrix from three corners: top
                ' left, top right and bottom left. The glyphs therefore stretch on both axes to
                ' cover the rectangle.
                myPath.AddString(sText, oFont.FontFamily, oFont.Style, oRect.Height, New PointF(0, 0), oFormat)
                Dim pathBounds As RectangleF = myPath.GetBounds()
                Dim destinationPoints(2) As PointF
                destinationPoints(0) = New PointF(oRect.Left, oRect.Top)
                destinationPoints(1) = New PointF(oRect.Right, oRect.Top)
                destinationPoints(2) = New PointF(oRect.Left, oRect.Bottom)
                Using oMatrix As New Matrix(pathBounds, destinationPoints)
                    m_oGraphics.Transform = oMatrix
                End Using
                Using oBrush As New SolidBrush(clrTextFG)
                    m_oGraphics.FillPath(oBrush, myPath)
                End Using
                Using oPen As New Pen(clrTextFG, 1)
                    m_oGraphics.DrawPath(oPen, myPath)
                End Using
                ' Resets to identity so later calls on the same Graphics draw untransformed; any
                ' transform the caller had set is gone too.
                m_oGraphics.ResetTransform()
                myPath.Dispose()
            ElseIf oType = DrawingEx.TextSizingType.Fitted Then
                Dim oNewFont As Font
                Dim nFontSize As Double
                ' The probe font is sized to the rectangle height, which becomes the starting size
                ' in GetMaximumTextSize unless a cap replaces it.
                oNewFont = New Font(oFont.FontFamily, oRect.Height, oFont.Style, GraphicsUnit.Pixel)
                nFontSize = GetMaximumTextSize(oRect, sText, oNewFont)
                oNewFont.Dispose()

                ' A result of 0 means the text fits at no size down to 1 pixel, and then nothing
                ' is drawn.
                If nFontSize > 0 Then
                    oNewFont = New Font(oFont.FontFamily, nFontSize, oFont.Style, GraphicsUnit.Pixel)
                    Using oBrush As New SolidBrush(clrTextFG)
                        m_oGraphics.DrawString(sText, oNewFont, oBrush, oRect, oFormat)
                    End Using
                    oNewFont.Dispose()
                End If
            Else
                Using oBrush As New SolidBrush(clrTextFG)
                    ' Uses the font as given; DrawString wraps within the rectangle and clips what
                    ' overflows.
                    m_oGraphics.DrawString(sText, oFont, oBrush, oRect, oFormat)
                End Using
            End If
            oFormat.Dispose()
        End If
    End Sub

    ' ********************************************************************************
    ' FillRectangle
    ' ********************************************************************************
    Public Sub FillRectangle(ByVal oRect As RectangleF, ByVal clrBG As Color)
        ' Fill only: a Transparent border color makes the four-argument overload skip the outline.
        DrawRectangle(oRect, clrBG, Color.Transparent, 0)
    End Sub

    ' ********************************************************************************
    ' DrawRectangle
    ' ********************************************************************************
    Public Sub DrawRectangle(ByVal oRect As RectangleF, ByVal clrBdr As Color, ByVal nBdrSize As Integer)
        ' Outline only: the fill color is Transparent.
        DrawRectangle(oRect, Color.Transparent, clrBdr, nBdrSize)
    End Sub
    ' ********************************************************************************
    ' DrawRectangle
    ' ********************************************************************************
    Public Sub DrawRectangle(ByVal oRect As RectangleF, ByVal clrBG As Color, ByVal clrBdr As Color, ByVal nBdrSize As Integer)
        If Not IsNothing(oRect) Then
            ' Transparent is compared with Color equality, so only the named Transparent value
            ' skips the fill.
            If Not clrBG = Color.Transparent Then
                Using oBrush As New SolidBrush(clrBG)
                    m_oGraphics.FillRectangle(oBrush, oRect)
                End Using
            End If

            ' The outline comes after the fill so it stays visible, and it is drawn only with a
            ' color and a positive width.
            If clrBdr <> Color.Transparent And nBdrSize > 0 Then
                Using oPen As New Pen(clrBdr, nBdrSize)
                    m_oGraphics.DrawRectangle(oPen, oRect.X, oRect.Y, oRect.Width, oRect.Height)
                End Using
            End If
        End If
    End Sub

    ' ********************************************************************************
    ' DrawBar
    ' ********************************************************************************
    Public Sub DrawBar(ByVal oRect As RectangleF, ByVal nValue As Double, ByVal sText As String, ByVal clrText As Color, ByVal clrBG As Color, ByVal clrBG2 As Color, ByVal clrBdr As Color, ByVal nBdrSize As Integer, Optional ByVal oFont As Font = Nothing)
        ' NaN and negative values count as 0, so the bar shows empty.
        If IsNothing(nValue) _
           OrElse Double.IsNaN(nValue) _
           OrElse nValue < 0 _
        Then
            nValue = 0
        End If

        ' The value is a percentage clamped to 0 to 1: 45 gives 0.45, and 150 gives 1, a full bar.
        Dim nLength As Double = nValue / 100
        If nLength < 0 Then nLength = 0
        If nLength > 1 Then nLength = 1

        Dim oTitleRect As RectangleF = New RectangleF()
        oTitleRect.X = oRect.X
        oTitleRect.Y = oRect.Y
        oTitleRect.Width = oRect.Width
        ' A label takes the top half of the rectangle; without one the bar uses the whole height.
        If String.IsNullOrEmpty(sText) Then
            oTitleRect.Height = 0
        Else
            oTitleRect.Height = oRect.Height * 0.5
        End If

        Dim oRectBlank As RectangleF = New RectangleF()
        oRectBlank.X = oRect.X
        oRectBlank.Y = oTitleRect.Bottom
        oRectBlank.Width = oRect.Width
        oRectBlank.Height = oRect.Height - oTitleRect.Height
        Dim oRectGood As RectangleF = New RectangleF()
        oRectGood.X = oRectBlank.X
        oRectGood.Y = oRectBlank.Y
        ' With width 180 and value 45, the filled part is 81 wide.
        oRectGood.Width = oRectBlank.Width * nLength
        oRectGood.Height = oRectBlank.Height

        If Not String.IsNullOrEmpty(sText) Then
            Dim sRightText As String = String.Empty

            ' A "Left|Right" label splits into left-aligned and right-aligned text in the same
            ' band. Only the first two pieces are used, each trimmed.
            If sText.IndexOf("|") <> -1 Then
                Dim sArray() As String = sText.Split("|")

                If sArray.Length > 0 Then
                    sText = sArray(0).Trim()
                End If

                If sArray.Length > 1 Then
                    sRightText = sArray(1).Trim()
                End If
            End If

            If Not String.IsNullOrEmpty(sText) Then
                ' The label background is Transparent, so nothing is filled behind it.
                DrawText(oTitleRect, sText, oFont, clrText, Color.Transparent, DrawingEx.TextSizingType.Fitted, DrawingEx.HorizontalAlignment.Left, DrawingEx.VerticalAlignment.Top)
            End If

            If Not String.IsNullOrEmpty(sRightText) Then
                DrawText(oTitleRect, sRightText, oFont, clrText, Color.Transparent, DrawingEx.TextSizingType.Fitted, DrawingEx.HorizontalAlignment.Right, DrawingEx.VerticalAlignment.Top)
            End If
        End If

        ' The remainder color fills the whole track first, then the value color is painted over
        ' its left part, and the border goes on last.
        FillRectangle(oRectBlank, clrBG2)
        FillRectangle(oRectGood, clrBG)
        DrawRectangle(oRectBlank, clrBdr, nBdrSize)
    End Sub

    ' ********************************************************************************
    ' GetMaximumTextSize
    ' ********************************************************************************
    Private Function GetMaximumTextSize(ByVal oRect As RectangleF, ByVal sText As String, ByVal oFont As Font) As Double
        ' Stays 0 when nothing fits, which DrawText treats as nothing to draw.
        Dim nRtn As Double = 0

        If Not IsNothing(oRect) AndAlso Not IsNothing(oFont) Then
            Dim nSize As Double = oFont.Size

            ' A cap replaces the starting size rather than only lowering it. MaxFontHeight 50 on a
            ' 40-high rectangle starts at 20, and a MaxFontSize above the rectangle height starts
            ' higher than the probe font.
            If Not m_bIgnoreFontCap Then
                If Not Double.IsNaN(m_nMaxFontHeight) Then
                    nSize = oRect.Height * (m_nMaxFontHeight / 100)
                ElseIf Not Double.IsNaN(m_nMaxFontSize) Then
                    nSize = m_nMaxFontSize
                End If
            End If

            ' Rounded up so the search runs over whole sizes; 19.2 starts at 20.
            nSize = Ceiling(nSize)

            ' Tries each whole size from the start down to 1 and keeps the first whose measured
            ' width and height both fit, which is the largest fitting size. Each test font is
            ' disposed after measuring.
            For nIndex As Double = nSize To 1 Step -1
                Using oTestFont As Font = New Font(oFont.FontFamily, nIndex, oFont.Style, GraphicsUnit.Pixel)
                    Dim oTestSize As SizeF = m_oGraphics.MeasureString(sText, oTestFont)

                    If oTestSize.Width <= oRect.Width Then
                        If m_oGraphics.MeasureString(sText, oTestFont).Height <= oRect.Height Then
                            nRtn = nIndex
                            Exit For
                        End If
                    End If
                End Using
            Next
        End If

        ' Cleared on every call, even when the guard fails, so an ignore set by DrawTextBox lasts
        ' for one measurement only.
        m_bIgnoreFontCap = False
        Return nRtn
    End Function

End Class
