' Paints a stock projection card on a PictureBox: the company name and symbol at the top, then a
' two-by-two grid of boxes for the 1-month and 1-year projected price and growth. The properties
' only store values. UpdateData, Resize and SizeChanged just invalidate, so all layout and growth
' derivation happen in the Paint handler from the current state. Nothing is drawn unless Company
' is set.
Imports ZalvaRo.Objects

Public Class Projection
	Inherits System.Windows.Forms.PictureBox

  ''' <summary>
  ''' Gap between boxes; it is also passed to DrawTextBox and subtracted from the right edge.
  ''' </summary>
  Private Const m_nMargin As Double = 10

  ''' <summary>
  ''' Prices and growths start as NaN, meaning not set, and Paint derives growth only from non-NaN
  ''' prices.
  ''' </summary>
  Public Sub New()
    m_sSymbol = String.Empty
    m_sCompany = String.Empty
    m_nPrice = Double.NaN
    m_nProjPrice1Mo = Double.NaN
    m_nProjGrowth1Mo = Double.NaN
    m_nProjPrice1Yr = Double.NaN
    m_nProjGrowth1Yr = Double.NaN
  End Sub

#Region " Properties "

  Private m_sSymbol As String
  Public Property Symbol() As String
    Get
      Return (m_sSymbol)
    End Get
    Set(ByVal Value As String)
      m_sSymbol = Value
    End Set
  End Property

  Private m_sCompany As String
  Public Property Company() As String
    Get
      Return (m_sCompany)
    End Get
    Set(ByVal Value As String)
      m_sCompany = Value
    End Set
  End Property

  Private m_nPrice As Double
  Public Property Price() As Double
    Get
      Return (m_nPrice)
    End Get
    Set(ByVal Value As Double)
      m_nPrice = Value
    End Set
  End Property

  Private m_nProjPrice1Mo As Double
  Public Property ProjPrice1Mo() As Double
    Get
      Return (m_nProjPrice1Mo)
    End Get
    Set(ByVal Value As Double)
      m_nProjPrice1Mo = Value
    End Set
  End Property

  Private m_nProjGrowth1Mo As Double
  Public Property ProjGrowth1Mo() As Double
    Get
      Return (m_nProjGrowth1Mo)
    End Get
    Set(ByVal Value As Double)
      m_nProjGrowth1Mo = Value
    End Set
  End Property

  Private m_nProjPrice1Yr As Double
  Public Property ProjPrice1Yr() As Double
    Get
      Return (m_nProjPrice1Yr)
    End Get
    Set(ByVal Value As Double)
      m_nProjPrice1Yr = Value
    End Set
  End Property

  Private m_nProjGrowth1Yr As Double
  Public Property ProjGrowth1Yr() As Double
    Get
      Return (m_nProjGrowth1Yr)
    End Get
    Set(ByVal Value As Double)
      m_nProjGrowth1Yr = Value
    End Set
  End Property

#End Region

  Public Sub UpdateData()
    Invalidate()

  End Sub

  Private Sub Growth_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles MyBase.Paint
    If Not Validator.IsNull(m_sCompany) Then
      e.Graphics.Clear(Color.White)

      Dim drw As New DrawingEx(e.Graphics), x As Double, y As Double, width As Double, height As Double

      ' /// Init defaults
      width = Me.Width - 20
      height = Me.Height
      ' Usable height is capped at 300 before 20 is taken off. Example: a 420 by 400 control gives
      ' width 400 and height 280, so x = 389 and y = 219 below.
      If height > 300 Then height = 300
      height -= 20

      x = width - m_nMargin - 1
      y = height - 60 - 1

      ' /// Calculate growth defaults
      If Not Double.IsNaN(m_nPrice) AndAlso m_nPrice > 0 Then
        ' Growth is a fraction of the current price; for example, price 50 and projected 55 give
        ' 0.1. These assignments overwrite any growth a caller set. When the price is NaN or not
        ' positive, or a projected price is NaN, the stored growth is drawn unchanged.
        If Not Double.IsNaN(m_nProjPrice1Mo) Then m_nProjGrowth1Mo = (m_nProjPrice1Mo - m_nPrice) / m_nPrice
        If Not Double.IsNaN(m_nProjPrice1Yr) Then m_nProjGrowth1Yr = (m_nProjPrice1Yr - m_nPrice) / m_nPrice
      End If

      ' /// Draw company
      width = x
      ' Company and symbol each get a 20-pixel-high row of width x, at y = 10 and y = 30.
      height = 20

      Dim rtCompany As New RectangleF(10, 10, width, height)
      drw.DrawText(rtCompany, m_sCompany, New Font("Arial", 10, FontStyle.Bold), Color.Black, Color.Transparent, _
        DrawingEx.TextSizingType.Default, DrawingEx.HorizontalAlignment.Left, DrawingEx.VerticalAlignment.Middle)

      ' /// Draw symbol
      Dim rtSymbol As New RectangleF(10, rtCompany.Bottom, width, height)
      drw.DrawText(rtSymbol, m_sSymbol, New Font("Arial", 9, FontStyle.Regular), Color.Gray, Color.Transparent, _
        DrawingEx.TextSizingType.Default, DrawingEx.HorizontalAlignment.Left, DrawingEx.VerticalAlignment.Middle)

      ' /// Draw projections
      drw.MaxFontHeight = 40

      ' Each box is half of x wide and half of y high. The right column starts one margin past the
      ' left, so its right edge is 20 + x, which is 11 pixels inside the control. In the example,
      ' the boxes are 194.5 by 109.5.
      width = x * 0.5
      height = y * 0.5

      Dim rtPrice1Mo As New RectangleF
      rtPrice1Mo.X = 10
      rtPrice1Mo.Y = (rtSymbol.Bottom + m_nMargin)
      rtPrice1Mo.Width = width
      rtPrice1Mo.Height = height
      drw.DrawTextBox(rtPrice1Mo, "Proj. Price (1-Month)", Formatter.FormatNumber(m_nProjPrice1Mo, 2, False, 0), _
                     Double.NaN, Color.FromArgb(80, 80, 80), Color.WhiteSmoke, Color.Black, Color.White, Color.Silver, 1, _
                      DrawingEx.HorizontalAlignment.Center, DrawingEx.VerticalAlignment.Middle, 20, m_nMargin)

      Dim rtGrowth1Mo As New RectangleF
      rtGrowth1Mo.X = rtPrice1Mo.Right + m_nMargin
      rtGrowth1Mo.Y = (rtSymbol.Bottom + m_nMargin)
      rtGrowth1Mo.Width = rtPrice1Mo.Width
      rtGrowth1Mo.Height = rtPrice1Mo.Height
      ' The value colour comes from ColorTranslatorEx for the growth number.
      drw.DrawTextBox(rtGrowth1Mo, "Proj. Growth (1-Month)", Formatter.GetGrowth(m_nProjGrowth1Mo, 2, 100, 0), _
                     Double.NaN, Color.Green, Color.MintCream, ColorTranslatorEx.FromNumericValue(m_nProjGrowth1Mo, False), _
                     Color.White, Color.DarkSeaGreen, 1, DrawingEx.HorizontalAlignment.Center, DrawingEx.VerticalAlignment.Middle, 20, m_nMargin)

      Dim rtPrice1Yr As New RectangleF
      rtPrice1Yr.X = 10
      ' The second row starts one margin below the first, so the grid ends at 70 + y. That is 289
      ' for any control at least 300 tall.
      rtPrice1Yr.Y = (rtPrice1Mo.Bottom + m_nMargin)
      rtPrice1Yr.Width = width
      rtPrice1Yr.Height = height
      ' Differs from the 1-month price call only in passing True as the third FormatNumber
      ' argument.
      drw.DrawTextBox(rtPrice1Yr, "Proj. Price (1-Year)", Formatter.FormatNumber(m_nProjPrice1Yr, 2, True, 0), _
                     Double.NaN, Color.FromArgb(80, 80, 80), Color.WhiteSmoke, Color.Black, Color.White, Color.Silver, 1, _
                     DrawingEx.HorizontalAlignment.Center, DrawingEx.VerticalAlignment.Middle, 20, m_nMargin)

      Dim rtGrowth1Yr As New RectangleF
      rtGrowth1Yr.X = rtPrice1Yr.Right + m_nMargin
      rtGrowth1Yr.Y = (rtPrice1Mo.Bottom + m_nMargin)
      rtGrowth1Yr.Width = rtPrice1Yr.Width
      rtGrowth1Yr.Height = rtPrice1Mo.Height
      drw.DrawTextBox(rtGrowth1Yr, "Proj. Growth (1-Year)", Formatter.GetGrowth(m_nProjGrowth1Yr, 2, 100, 0), _
                     Double.NaN, Color.Green, Color.MintCream, ColorTranslatorEx.FromNumericValue(m_nProjGrowth1Yr, False), _
                     Color.White, Color.DarkSeaGreen, 1, DrawingEx.HorizontalAlignment.Center, DrawingEx.VerticalAlignment.Middle, 20, m_nMargin)


    End If
  End Sub

  Private Sub Growth_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
    Invalidate()

  End Sub

  Private Sub Growth_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
    ' Both Resize and SizeChanged trigger a repaint, so the layout follows the control's new size.
    Invalidate()

  End Sub

End Class
