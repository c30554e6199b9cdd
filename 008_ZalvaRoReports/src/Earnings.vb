' Earnings estimates are painted straight onto the PictureBox each time it repaints, with no child
' controls. The properties only store values. UpdateData and a resize both invalidate the control,
' and the Paint handler then lays everything out from the current Width and Height. Estimates left
' unset stay NaN and reach the formatter and colour helpers unchanged.
Imports ZalvaRo.Objects

''' <summary>
''' Draws the company name, the symbol and a grid of earnings growth estimates: the company's on
''' the left and its industry's on the right, for this and next quarter and this and next year.
''' </summary>
Public Class Earnings
  Inherits System.Windows.Forms.PictureBox

  ''' <summary>
  ''' Used both for the layout gaps below and as the last argument of each DrawTextBox call.
  ''' </summary>
  Private Const m_nMargin As Double = 10

  Public Sub New()
    Symbol = String.Empty
    Company = String.Empty
  End Sub

#Region " Properties "

  Public Property Symbol() As String
  Public Property Company() As String
  Public Property EstimateQtr() As Double = Double.NaN
  Public Property EstimateNextQtr() As Double = Double.NaN
  Public Property EstimateYr() As Double = Double.NaN
  Public Property EstimateNextYr() As Double = Double.NaN
  Public Property IndustryEstimateQtr() As Double = Double.NaN
  Public Property IndustryEstimateNextQtr() As Double = Double.NaN
  Public Property IndustryEstimateYr() As Double = Double.NaN
  Public Property IndustryEstimateNextYr() As Double = Double.NaN

#End Region

  ''' <summary>
  ''' Only requests a repaint, so set the properties first, since Paint reads them when it runs.
  ''' </summary>
  Public Sub UpdateData()
    Invalidate()

  End Sub

  Private Sub Earnings_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles MyBase.Paint
    If Not Validator.IsNull(Company) Then
      e.Graphics.Clear(Color.White)

      Dim drw As New DrawingEx(e.Graphics)

      ' The drawable height is capped at 400 before the margins are taken off; 60 pixels go to
      ' the company and symbol rows.
      Dim width As Double = Me.Width - 20 - m_nMargin - 1
      Dim height As Double = Math.Min(Me.Height, 400) - 20 - 60 - 1

      ' /// Draw company and symbol
      Dim rtCompany As New RectangleF(10, 10, width, 20)
      drw.DrawText(rtCompany, Company, New Font("Arial", 10, FontStyle.Bold), Color.Black, Color.Transparent, _
        DrawingEx.TextSizingType.Default, DrawingEx.HorizontalAlignment.Left, DrawingEx.VerticalAlignment.Middle)
      Dim rtSymbol As New RectangleF(10, rtCompany.Bottom, width, 20)
      drw.DrawText(rtSymbol, Symbol, New Font("Arial", 9, FontStyle.Regular), Color.Gray, Color.Transparent, _
        DrawingEx.TextSizingType.Default, DrawingEx.HorizontalAlignment.Left, DrawingEx.VerticalAlignment.Middle)

      ' /// Draw estimates: four rows of two boxes
      drw.MaxFontHeight = 40
      ' The three arrays are read by the same index i, so their orders must match: quarter, next
      ' quarter, year, next year.
      Dim sTitles As String() = {"Quarter", "Next Quarter", "Year", "Next Year"}
      Dim nEstimates As Double() = {EstimateQtr, EstimateNextQtr, EstimateYr, EstimateNextYr}
      Dim nIndustry As Double() = {IndustryEstimateQtr, IndustryEstimateNextQtr, IndustryEstimateYr, IndustryEstimateNextYr}
      ' Each box takes half the width and a quarter of the height less one margin. For a 400 by
      ' 500 control the width is 369 and the height 319, so boxes are 184.5 by 69.75, the first
      ' row starts at Y 60 and the fourth ends at 369.
      Dim rtBox As New RectangleF(10, rtSymbol.Bottom + m_nMargin, width * 0.5, height * 0.25 - m_nMargin)

      ' X goes back to the left column at the start of each row because the right-hand box moves
      ' it; Y then steps down one box height plus a margin.
      For i As Integer = 0 To 3
        rtBox.X = 10
        drw.DrawTextBox(rtBox, "Est. Growth (" & sTitles(i) & ")", Formatter.GetGrowth(nEstimates(i), 2, 100, 0), _
                       Double.NaN, Color.Green, Color.MintCream, ColorTranslatorEx.FromNumericValue(nEstimates(i), False), _
                       Color.White, Color.DarkSeaGreen, 1, DrawingEx.HorizontalAlignment.Center, DrawingEx.VerticalAlignment.Middle, 20, m_nMargin)
        rtBox.X = rtBox.Right + m_nMargin
        drw.DrawTextBox(rtBox, "Industry (" & sTitles(i) & ")", Formatter.GetGrowth(nIndustry(i), 2, 100, 0), _
                       Double.NaN, Color.FromArgb(80, 80, 80), Color.WhiteSmoke, ColorTranslatorEx.FromNumericValue(nIndustry(i), False), _
                       Color.White, Color.Silver, 1, DrawingEx.HorizontalAlignment.Center, DrawingEx.VerticalAlignment.Middle, 20, m_nMargin)
        rtBox.Y = rtBox.Bottom + m_nMargin
      Next
    End If
  End Sub

  ''' <summary>
  ''' All positions are derived from the size during Paint, so a resize must redraw.
  ''' </summary>
  Private Sub Earnings_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
    Invalidate()

  End Sub

End Class
