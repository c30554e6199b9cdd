' Shows a score from 0 to 100 as a colored bar inside a picture box. Setting Value clamps it
' without repainting, so callers then call UpdateData, while resizing repaints by itself. With
' IsInverse set, the fill color comes from the inverted score.
Option Strict On

Imports ZalvaRo.Controls
Imports System.Drawing
Imports ZalvaRo.Objects

Namespace Global.ZalvaRo.Controls
Public Class RatingBar
	Inherits PictureBox

#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
	End Sub
#End Region

#Region "Private Members"
	''' <summary>
	''' Stays NaN until Value is set.
	''' </summary>
	Private m_nValue As Double = Double.NaN
	Private m_bIsInverse As Boolean = False
#End Region

#Region "Public Properties"
	Public Property Value() As Double
		Get
			Return m_nValue
		End Get
		Set(ByVal Value As Double)
			' NaN fails both comparisons in GetValue and is stored unchanged; 150 becomes 100 and
			' -5 becomes 0.
			m_nValue = GetValue(Value)
		End Set
	End Property

	Public Property IsInverse() As Boolean
		Get
			Return m_bIsInverse
		End Get
		Set(ByVal Value As Boolean)
			m_bIsInverse = Value
		End Set
	End Property
#End Region

#Region "Public Methods"
	Public Sub UpdateData()
		Me.Invalidate()
	End Sub
#End Region

#Region "Draw Control"
	Private Sub Rating_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
		e.Graphics.Clear(Color.White)
		' Only the color lookup uses the inverted value; the bar itself is drawn from m_nValue.
		Dim nValue As Double = CType(IIf(m_bIsInverse = True, GetInverseValue(m_nValue), m_nValue), Double)
		Dim oDrawingEx As New DrawingEx(e.Graphics)
		' Subtracting 1 keeps the right and bottom edges inside the control's pixels.
		Dim oBarRect As New RectangleF With {
			.X = 0,
			.Y = 0,
			.Width = Width - 1,
			.Height = Height - 1
		}
		oDrawingEx.DrawBar(oBarRect, m_nValue, String.Empty, Color.Transparent, ColorTranslatorEx.FromRatingValue(nValue, False), Color.White, Color.Silver, 1, Nothing)
	End Sub
#End Region

#Region "Handle events"
	Private Sub Rating_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
		Me.Invalidate()
	End Sub

	Private Sub Rating_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
		Me.Invalidate()
	End Sub
#End Region

#Region "Private Methods"
	Private Function GetValue(ByVal nValue As Double) As Double
		If nValue < 0 Then
			nValue = 0
		End If
		If nValue > 100 Then
			nValue = 100
		End If
		Return nValue
	End Function

	Private Function GetInverseValue(ByVal nValue As Double) As Double
		If Not Double.IsNaN(nValue) AndAlso nValue > 0 Then
			' For example 30 becomes 70, and 100 gives 0, which is raised to 1; 0 and NaN are
			' never inverted.
			nValue = 100 - nValue
			If nValue <= 0 Then
				nValue = 1
			End If
		End If
		Return nValue
	End Function
#End Region

End Class
End Namespace
