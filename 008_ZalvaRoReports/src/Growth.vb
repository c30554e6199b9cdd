' Two percentage growth values are painted side by side onto the PictureBox whenever it repaints.
' The properties only store the values and labels, which start as NaN and "Growth". UpdateData and
' a resize invalidate the control so that Paint redraws them at the current size.
Imports ZalvaRo.Objects

''' <summary>
''' Draws two growth boxes side by side, each with its label above the value in percent.
''' </summary>
Public Class Growth
  Inherits System.Windows.Forms.PictureBox

  Private Const m_nMargin As Double = 10

  Public Sub New()
    m_nGrowth1 = Double.NaN
    m_nGrowth2 = Double.NaN
    m_sGrowthLabel1 = "Growth"
    m_sGrowthLabel2 = "Growth"
  End Sub

#Region " Properties "

  Private m_nGrowth1 As Double
  Public Property Growth1() As Double
    Get
      Return (m_nGrowth1)
    End Get
    Set(ByVal Value As Double)
      m_nGrowth1 = Value
    End Set
  End Property

  Private m_nGrowth2 As Double
  Public Property Growth2() As Double
    Get
      Return (m_nGrowth2)
    End Get
    Set(ByVal Value As Double)
      m_nGrowth2 = Value
    End Set
  End Property

  Private m_sGrowthLabel1 As String
  Public Property GrowthLabel1() As String
    Get
      Return (m_sGrowthLabel1)
    End Get
    Set(ByVal Value As String)
      m_sGrowthLabel1 = Value
    End Set
  End Property

  Private m_sGrowthLabel2 As String
  Public Property GrowthLabel2() As String
    Get
      Return (m_sGrowthLabel2)
    End Get
    Set(ByVal Value As String)
      m_sGrowthLabel2 = Value
    End Set
  End Property

#End Region

  ''' <summary>
  ''' Only requests a repaint; Paint reads the fields when it runs.
  ''' </summary>
  Public Sub UpdateData()
    Invalidate()

  End Sub

  Private Sub Growth_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles MyBase.Paint
    e.Graphics.Clear(Color.White)

    Dim drw As New DrawingEx(e.Graphics)
    drw.MaxFontHeight = 40

    ' Two boxes share the width less the margins around and between them.
    Dim rtGrowth1 As New RectangleF(10, 0, (Me.Width - 20 - m_nMargin) * 0.5, Me.Height - m_nMargin)
    ' For a 300 by 80 control each box is (300 - 20 - 10) * 0.5 = 135 wide and 70 high, and the
    ' first spans X 10 to 145.
    drw.DrawTextBox(rtGrowth1, m_sGrowthLabel1, Formatter.GetGrowth(m_nGrowth1, 2, 100, 0), _
                   Double.NaN, Color.Green, Color.MintCream, ColorTranslatorEx.FromNumericValue(m_nGrowth1, False), _
                   Color.White, Color.DarkSeaGreen, 1, DrawingEx.HorizontalAlignment.Center, DrawingEx.VerticalAlignment.Middle, 20, m_nMargin)

    ' The second box starts one margin past the first and copies its size, so for the same control
    ' it spans X 155 to 290, leaving a 10-pixel edge on the right.
    Dim rtGrowth2 As New RectangleF(rtGrowth1.Right + m_nMargin, 0, rtGrowth1.Width, rtGrowth1.Height)
    drw.DrawTextBox(rtGrowth2, m_sGrowthLabel2, Formatter.GetGrowth(m_nGrowth2, 2, 100, 0), _
                   Double.NaN, Color.Green, Color.MintCream, ColorTranslatorEx.FromNumericValue(m_nGrowth2, False), _
                   Color.White, Color.DarkSeaGreen, 1, DrawingEx.HorizontalAlignment.Center, DrawingEx.VerticalAlignment.Middle, 20, m_nMargin)
  End Sub

  ''' <summary>
  ''' Box sizes come from Width and Height during Paint, so a resize must redraw.
  ''' </summary>
  Private Sub Growth_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
    Invalidate()

  End Sub

End Class
