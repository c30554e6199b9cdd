' Lays out, paints and handles mouse interaction for a vertical stack of chart views inside the
' Chart control's drawing area. Paint applies theme colours from the options dialog and refreshes
' indicator data. It can also restore saved heights from the database, then splits the area by
' each view's Ratio and draws the views top to bottom with legends and selectors. Mouse movement
' either drags the border between two neighbouring views, moving Ratio from one to the other, or
' moves the hover position. m_bResetData is read once at the start of a paint and cleared at its
' end, so every step of that paint sees the same value.
Imports System.Drawing.Drawing2D

Imports ZalvaRo.Data
Imports ZalvaRo.Objects

Partial Public Class Chart
	Inherits UserControl

#Region "Private Members"

#End Region

#Region "Control Events"
	''' <summary>
	''' Works in two modes. While a border drag is active it resizes the two views and returns
	''' early. Otherwise it updates the cursor and moves the hover selectors.
	''' </summary>
	Private Sub ChartArea_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ChartArea.MouseMove
		If m_bIsSizing = True And m_nSizingChart < oCharts.Count Then
			' When a resize is in process do it and don't do other mouse move actions.
			Dim nDeltaY As Double = (e.Y - m_nSizingYPos) / oChartRect.Height * 100
			Dim nDelta As Double = Math.Abs(nDeltaY)
			' Steps under one percent are ignored and m_nSizingYPos is left unchanged, so small
			' movements build up until they reach one percent.
			If nDelta >= 1 Then
				Dim bSizeSuccess As Boolean = False
				Dim nNextChartIndex As Integer = m_nSizingChart + 1
				' The last view has no neighbour below it, so dragging its bottom border changes
				' nothing.
				If nNextChartIndex < oCharts.Count Then
					' Dragging down takes height from the next view. The step is refused if that
					' view has less than nDelta left, so its ratio never goes below zero.
					If nDeltaY > 0 Then
						If oCharts(nNextChartIndex).Ratio >= nDelta Then
							oCharts(nNextChartIndex).Ratio -= nDelta
							m_bIsGrowing = True

							bSizeSuccess = True
						End If
					ElseIf nDeltaY < 0 Then
						If oCharts(m_nSizingChart).Ratio >= nDelta Then
							oCharts(nNextChartIndex).Ratio += nDelta
							m_bIsGrowing = False

							bSizeSuccess = True
						End If
					End If

					' The sized view changes by the signed delta and its neighbour by the opposite
					' amount, so the pair's sum stays the same. For example, 40/30 becomes 42/28
					' after a 2 percent drag down. The reference position moves only after a step
					' has been applied.
					If bSizeSuccess = True Then
						oCharts(m_nSizingChart).Ratio += nDeltaY
						m_nSizingYPos = e.Y

						Redraw()
					End If
				End If
			End If
			' Cursor and hover handling are skipped for the whole drag, including steps that were
			' refused.
			Exit Sub
		End If

		' Set the cursor
		Dim bFound As Boolean = False
		Dim nChartIndex As Integer = 0
		' Hit-tests each view's sizing band. The counter here is only advanced; the hover loop
		' below restarts nChartIndex from zero.
		For Each oChartView As ChartView In oCharts
			If oChartView.IsSizing(e.Location) = True Then
				bFound = True
				Exit For
			End If
			nChartIndex += 1
		Next

		' The cursor is assigned, and a redraw requested, only when it actually changes, so
		' ordinary mouse movement does not repaint for this.
		If bFound = True Then
			If ChartArea.Cursor <> System.Windows.Forms.Cursors.Hand Then
				ChartArea.Cursor = System.Windows.Forms.Cursors.Hand
				Redraw()
			End If
		Else
			If ChartArea.Cursor <> System.Windows.Forms.Cursors.Default Then
				ChartArea.Cursor = System.Windows.Forms.Cursors.Default
				Redraw()
			End If
		End If

		' If no chart is sizing move the chart hover selectors
		If Double.IsNaN(m_nSelectionPos) = True And Double.IsNaN(m_nHorizontalSelectionPos) = True Then
			Dim oInvalidateRegion As Region = Nothing

			For nChartIndex = 0 To oCharts.Count - 1
				' Each view gets a vertical hover offset by its Y-axis line width plus one pixel.
				' Only the first view drives the horizontal hover, matching paint, which adds the
				' horizontal selector to the first view only.
				SetVerticalHover(nChartIndex, e.X + oCharts(nChartIndex).YAxisLineWidth + 1, oCharts(nChartIndex).PlotRect)
				If nChartIndex = 0 Then
					SetHorizontalHover(e.Y + oCharts(nChartIndex).XAxisLineWidth + 1)
				End If

				' A legend needs refreshing when the hover position has moved, legends are shown
				' and the view has data. m_nLastHoverSelectionPos is updated only after the loop,
				' so every view is compared against the same previous position. Updating it inside
				' the loop would leave the later legends stale.
				If m_nLastHoverSelectionPos <> m_nHoverSelectionPos AndAlso m_bShowLegend = True AndAlso _
					Not oCharts(nChartIndex).IsEmpty Then
					If IsNothing(oInvalidateRegion) = True Then oInvalidateRegion = New Region
					oInvalidateRegion.Union(New Rectangle(CInt(oCharts(nChartIndex).LegendRect.Left), CInt(oCharts(nChartIndex).LegendRect.Top), CInt(oCharts(nChartIndex).LegendRect.Width), CInt(oCharts(nChartIndex).LegendRect.Height)))
				End If
			Next

			' Invalidation is requested only when at least one legend needs refreshing.
			If IsNothing(oInvalidateRegion) = False Then
				m_nLastHoverSelectionPos = m_nHoverSelectionPos
				ChartArea.Invalidate(oInvalidateRegion)
			End If
		End If
	End Sub

	''' <summary>
	''' Repaints everything on each call: background, title, per-view theme and indicator refresh,
	''' optional layout restore, axis sizing after a data reset, then each view in its slice of the
	''' area.
	''' </summary>
	Private Sub ChartArea_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ChartArea.Paint
		With e.Graphics
			' Fill the chart with background color
			.Clear(CType(oOptionsDlg.GetSettingValue("Background_Color"), Color))
			If ChartArea.Height > 0 And ChartArea.Width > 0 Then
				' Keeps a copy of the flag, because m_bResetData is cleared at the end of this
				' paint.
				Dim bDataReset As Boolean = m_bResetData
				Dim oTitleRect As New RectangleF
				oTitleRect.X = m_nLeftMargin
				oTitleRect.Y = m_nTopMargin
				oTitleRect.Width = ChartArea.Width - (m_nLeftMargin + m_nRightMargin)
				oTitleRect.Height = e.Graphics.MeasureString(m_sTitle, m_fTitleFont).Height
				oChartRect.X = oTitleRect.Left
				' The top margin is repeated below the title only when the title has height. For
				' example, with area height 500, margins 10/10 and title height 18, the chart
				' starts at Y = 38 with height 500 − 20 − 18 − 10 = 452.
				oChartRect.Y = oTitleRect.Bottom + IIf(oTitleRect.Height > 0, m_nTopMargin, 0)
				oChartRect.Width = oTitleRect.Width
				oChartRect.Height = ChartArea.Height - (m_nTopMargin + m_nBottomMargin) - oTitleRect.Height - IIf(oTitleRect.Height > 0, m_nTopMargin, 0)

				' Draw the title
				Me.m_cTitleColor = CType(oOptionsDlg.GetSettingValue("Title_Color"), Color)
				Dim oSF As New StringFormat
				oSF.Alignment = StringAlignment.Center
				oSF.LineAlignment = StringAlignment.Center
				Using oTitleBrush As New SolidBrush(m_cTitleColor)
					e.Graphics.DrawString(m_sTitle, m_fTitleFont, oTitleBrush, oTitleRect, oSF)
				End Using
				oSF.Dispose()

				' Theme colours are read again on every paint, so a change in the options dialog
				' shows at the next redraw.
				For nChart As Integer = 0 To oCharts.Count - 1
					' Set all color information based on current theme
					oCharts(nChart).BackgroundColor = CType(oOptionsDlg.GetSettingValue("View_BackgroundColor"), Color)
					oCharts(nChart).TitleColor = CType(oOptionsDlg.GetSettingValue("Title_Color"), Color)

					oCharts(nChart).XAxisLineColor = CType(oOptionsDlg.GetSettingValue("XAxis_Color"), Color)
					oCharts(nChart).XAxisTextColor = CType(oOptionsDlg.GetSettingValue("XAxis_TextColor"), Color)
					oCharts(nChart).XAxisGridLineColor = CType(oOptionsDlg.GetSettingValue("XAxis_GridLineColor"), Color)
					oCharts(nChart).XAxisGridSubLineColor = CType(oOptionsDlg.GetSettingValue("XAxis_GridLineColor2"), Color)

					oCharts(nChart).YAxisLineColor = CType(oOptionsDlg.GetSettingValue("YAxis_Color"), Color)
					oCharts(nChart).YAxisTextColor = CType(oOptionsDlg.GetSettingValue("YAxis_TextColor"), Color)
					oCharts(nChart).YAxisGridLineColor = CType(oOptionsDlg.GetSettingValue("YAxis_GridLineColor"), Color)
					oCharts(nChart).YAxisGridSubLineColor = CType(oOptionsDlg.GetSettingValue("YAxis_GridLineColor2"), Color)

					oCharts(nChart).LegendTextColor = CType(oOptionsDlg.GetSettingValue("Legend_TextColor"), Color)
					oCharts(nChart).ShowLegend = CType(oOptionsDlg.GetSettingValue("Legend_Visible"), Boolean)

					For nSeries As Integer = 0 To oCharts(nChart).AllSeries.Count - 1
						' Indicator data is recalculated only for series with a real indicator
						' type, and only when they have no data yet or a reset is pending. The
						' period comes from the selected combo item, or 252 when nothing is
						' selected.
						If oCharts(nChart).Series(nSeries).Type = ChartSeries.SeriesType.Indicator AndAlso _
								oCharts(nChart).Series(nSeries).IndicatorType <> Indicator.IndicatorType.None AndAlso _
								(oCharts(nChart).Series(nSeries).Data.Count = 0 Or bDataReset = True) Then
							oCharts(nChart).Series(nSeries).SubLineColor = oCharts(nChart).YAxisGridLineColor
							If IsNothing(cbbPeriod.SelectedItem) = False Then
								oCharts(nChart).Series(nSeries).SetIndicatorData(oStockData, CType(CType(cbbPeriod.SelectedItem, ListItem).Value, System.Int32))
							Else
								oCharts(nChart).Series(nSeries).SetIndicatorData(oStockData, 252)
							End If
						End If
					Next
				Next

				' If Charts were closed the settings will come from the database where user left them
				If m_bLoadLayout = True And m_bIsLayoutLoaded = False Then
					If oDatabase.IsOpen = False Then oDatabase.Load()

					If oDatabase.IsOpen = True Then
						If (oDatabase.RowCount = oCharts.Count) Then
							For nRow As Integer = 0 To oDatabase.RowCount - 1
								oCharts(nRow).Ratio = oDatabase.Table.GetValue(nRow, "Height")
							Next
							m_bIsLayoutLoaded = True
						End If
					End If
				End If

				' If the data is reset (new contract, or change in Bar Count for Minute/tick we must recalculate
				' the Left/Right margins for all charts as one chart may have no data displayed
				If bDataReset = True Then
					Dim oLabels As New LabelBuilder
					For nChart As Integer = 0 To oCharts.Count - 1
						oLabels.ClearData()
						oLabels.YLabelFont = oCharts(nChart).YAxisTextFont
						oLabels.XLabelFont = oCharts(nChart).XAxisTextFont
						oLabels.CalculateAxis(e.Graphics)
					Next
					For nChart As Integer = 0 To oCharts.Count - 1
						oCharts(nChart).YAxisWidth = oLabels.YAxisWidth
						oCharts(nChart).XAxisHeight = oLabels.XAxisHeight
					Next
				End If

				Dim nTop As Integer = oChartRect.Top
				Dim nCount As Integer = oCharts.Count
				Dim nPeriod As Integer = 252
				Dim nSpan As Integer = 1
				' Selectors are shown only when Pointer_Visible is set and stock data exists.
				' Otherwise any existing selectors are cleared.
				Dim bShowSelector As Boolean = CType(oOptionsDlg.GetSettingValue("Pointer_Visible") And (oStockData.Count > 0), Boolean)

				If bShowSelector = False Then
					ClearVerticalSelectors()
					ClearHorizontalSelectors()
				End If

				' Period and span fall back to 252 and 1 when their combo boxes have no selection.
				If IsNothing(cbbPeriod.SelectedItem) = False Then nPeriod = CType(CType(cbbPeriod.SelectedItem, ListItem).Value, System.Int32)
				If IsNothing(cbbSpan.SelectedItem) = False Then nSpan = CType(CType(cbbSpan.SelectedItem, ListItem).Value, System.Int32)

				For nChart As Integer = 0 To nCount - 1
					Dim oDrawRect As New RectangleF
					Dim nHeight As Double
					' The gaps between views are removed first, and the rest is shared by Ratio as
					' a percentage. For example, 452 px with three views and margin 5 leaves 442
					' px, so a ratio of 50 gives 221 px.
					nHeight = (oChartRect.Height - (oCharts(nChart).Margin * (nCount - 1))) * (oCharts(nChart).Ratio / 100)

					oDrawRect.X = oChartRect.Left
					oDrawRect.Y = nTop
					oDrawRect.Width = oChartRect.Width
					oDrawRect.Height = nHeight

					' The flag is True for every view except the last, which has no border below
					' it. The sizing flag is passed only to the view currently being resized.
					oCharts(nChart).Draw(e.Graphics, oDrawRect, nPeriod, nSpan, IIf(nCount > 0 And nChart < nCount - 1, True, False), IIf(m_nSizingChart = nChart, m_bIsSizing, False), m_bIsGrowing, m_nSelectionPos, bDataReset)

					If m_bShowLegend = True AndAlso Not oCharts(nChart).IsEmpty Then
						' A fixed selection takes precedence over the hover position when the
						' legend picks which point to show.
						If Double.IsNaN(m_nSelectionPos) = False Then
							oCharts(nChart).DrawLegend(e.Graphics, oCharts(nChart).PlotRect, m_nSelectionPos)
						Else
							oCharts(nChart).DrawLegend(e.Graphics, oCharts(nChart).PlotRect, m_nHoverSelectionPos)
						End If
					End If

					If bShowSelector = True Then
						AddVerticalSelector(nChart, oCharts(nChart).PlotRect, oCharts(nChart).YAxisLineWidth)

						' Only add horizontal selector to first chart
						If nChart = 0 Then AddHorizontalSelector(oCharts(nChart).PlotRect, oCharts(nChart).XAxisLineWidth)
					End If

					' The next view starts after this one's height plus its margin. No margin is
					' added after the last view, which matches the count − 1 gaps subtracted in
					' the height formula.
					nTop += oDrawRect.Height
					If nChart < nCount - 1 Then nTop += oCharts(nChart).Margin
				Next
				' The reset flag is cleared only after every view has been drawn with it.
				m_bResetData = False
			End If
		End With
	End Sub

	''' <summary>
	''' Both size handlers do the same thing: repaint and drop any vertical and horizontal
	''' selection.
	''' </summary>
	Private Sub ChartArea_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChartArea.SizeChanged
		Redraw()
		KillVerticalSelection()
		KillHorizontalSelection()
	End Sub

	Private Sub Chart_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
		Redraw()
		KillVerticalSelection()
		KillHorizontalSelection()
	End Sub
#End Region

#Region "ChartView"
	Partial Public Class ChartView
#Region "Private Members"
		Private m_sTitle As String
		''' <summary>
		''' Percentage of the shared chart height. Paint multiplies it by Ratio / 100, and border
		''' dragging moves it between neighbouring views.
		''' </summary>
		Private m_nRatio As Double
		Private oChartSeries As New List(Of ChartSeries)
		Private oLabelBuilder As New LabelBuilder

		''' <summary>
		''' Gap in pixels left below this view when another view follows it.
		''' </summary>
		Private m_nMargin As Integer = 5
		Private m_nXAxisLineWidth As Integer = 1
		Private m_nYAxisLineWidth As Integer = 1
		Private m_nXAxisGridLineWidth As Integer = 1
		Private m_nXAxisGridSubLineWidth As Integer = 1
		Private m_nYAxisGridLineWidth As Integer = 1
		Private m_nYAxisGridSubLineWidth As Integer = 1
		Private m_nLegendColorWidth As Integer = 10
		Private m_nLegendColorHeight As Integer = 10

		Private m_fTitleFont As Font = New Font("Arial", 11, FontStyle.Bold)
		Private m_fLegendFont As Font = New Font("Arial", 8, FontStyle.Regular)
		Private m_fXAxisTextFont As Font = New Font("Arial", 8, FontStyle.Regular)
		Private m_fYAxisTextFont As Font = New Font("Arial", 8, FontStyle.Regular)

		Private m_cBackgroundColor As Color = Color.White
		Private m_cTitleColor As Color = Color.Black
		Private m_cLegendTextColor As Color = Color.Black
		Private m_cXAxisLineColor As Color = Color.Silver
		Private m_cYAxisLineColor As Color = Color.Silver
		Private m_cXAxisTextColor As Color = Color.Black
		Private m_cYAxisTextColor As Color = Color.Black
		Private m_cXAxisGridLineColor As Color = Color.Gainsboro
		Private m_cXAxisGridSubLineColor As Color = Color.WhiteSmoke
		Private m_cYAxisGridLineColor As Color = Color.Gainsboro
		Private m_cYAxisGridSubLineColor As Color = Color.WhiteSmoke
		Private m_bShowXAxisLabels As Boolean = True
		Private m_bShowLegend As Boolean = True

		''' <summary>
		''' Start inverted, so any real value is both smaller than the minimum and larger than the
		''' maximum.
		''' </summary>
		Private m_nMinValue As Double = Double.MaxValue
		Private m_nMaxValue As Double = Double.MinValue
		Private m_nYAxisWidth As Double = 0
		Private m_nXAxisHeight As Double = 0
		Private m_oPlotRect As RectangleF = New RectangleF
		Private m_oLegendRect As RectangleF = New RectangleF

		''' <summary>
		''' IsSizing reports False while this is Nothing.
		''' </summary>
		Private m_gpSizingRegion As GraphicsPath = Nothing
		''' <summary>
		''' NaN means no selection.
		''' </summary>
		Private m_nSelectionPos As Double = Double.NaN
		Private m_iSelectionImage As PictureBox = Nothing
		Private m_oParent As Control = Nothing
#If False Then
		Private m_oLegend As LegendView = Nothing
#End If
#End Region

#Region "ChartView Properties"
		Public Property Title() As String
			Get
				Return m_sTitle
			End Get
			Set(ByVal Value As String)
				m_sTitle = Value
			End Set
		End Property

		''' <summary>
		''' Not clamped or normalised here; keeping the views' ratios sensible is up to the callers.
		''' </summary>
		Public Property Ratio() As Double
			Get
				Return m_nRatio
			End Get
			Set(ByVal Value As Double)
				m_nRatio = Value
			End Set
		End Property

		Public Property Margin() As Integer
			Get
				Return m_nMargin
			End Get
			Set(ByVal Value As Integer)
				m_nMargin = Value
			End Set
		End Property

		Public Property XAxisLineWidth() As Integer
			Get
				Return m_nXAxisLineWidth
			End Get
			Set(ByVal Value As Integer)
				m_nXAxisLineWidth = Value
			End Set
		End Property

		Public Property YAxisLineWidth() As Integer
			Get
				Return m_nYAxisLineWidth
			End Get
			Set(ByVal Value As Integer)
				m_nYAxisLineWidth = Value
			End Set
		End Property

		Public Property XAxisGridLineWidth() As Integer
			Get
				Return m_nXAxisGridLineWidth
			End Get
			Set(ByVal Value As Integer)
				m_nXAxisGridLineWidth = Value
			End Set
		End Property

		Public Property YAxisGridLineWidth() As Integer
			Get
				Return m_nYAxisGridLineWidth
			End Get
			Set(ByVal Value As Integer)
				m_nYAxisGridLineWidth = Value
			End Set
		End Property

		Public Property XAxisGridSubLineWidth() As Integer
			Get
				Return m_nXAxisGridSubLineWidth
			End Get
			Set(ByVal Value As Integer)
				m_nXAxisGridSubLineWidth = Value
			End Set
		End Property

		Public Property YAxisGridSubLineWidth() As Integer
			Get
				Return m_nYAxisGridSubLineWidth
			End Get
			Set(ByVal Value As Integer)
				m_nYAxisGridSubLineWidth = Value
			End Set
		End Property

		Public Property LegendColorWidth() As Integer
			Get
				Return m_nLegendColorWidth
			End Get
			Set(ByVal Value As Integer)
				m_nLegendColorWidth = Value
			End Set
		End Property

		Public Property LegendColorHeight() As Integer
			Get
				Return m_nLegendColorHeight
			End Get
			Set(ByVal Value As Integer)
				m_nLegendColorHeight = Value
			End Set
		End Property

		Public Property TitleFont() As Font
			Get
				Return m_fTitleFont
			End Get
			Set(ByVal Value As Font)
				m_fTitleFont = Value
			End Set
		End Property

		Public Property LegendFont() As Font
			Get
				Return m_fLegendFont
			End Get
			Set(ByVal Value As Font)
				m_fLegendFont = Value
			End Set
		End Property

		Public Property XAxisTextFont() As Font
			Get
				Return m_fXAxisTextFont
			End Get
			Set(ByVal Value As Font)
				m_fXAxisTextFont = Value
			End Set
		End Property

		Public Property YAxisTextFont() As Font
			Get
				Return m_fYAxisTextFont
			End Get
			Set(ByVal Value As Font)
				m_fYAxisTextFont = Value
			End Set
		End Property

		Public Property BackgroundColor() As Color
			Get
				Return m_cBackgroundColor
			End Get
			Set(ByVal Value As Color)
				m_cBackgroundColor = Value
			End Set
		End Property

		Public Property TitleColor() As Color
			Get
				Return m_cTitleColor
			End Get
			Set(ByVal Value As Color)
				m_cTitleColor = Value
			End Set
		End Property

		Public Property LegendTextColor() As Color
			Get
				Return m_cLegendTextColor
			End Get
			Set(ByVal Value As Color)
				m_cLegendTextColor = Value
			End Set
		End Property

		Public Property XAxisLineColor() As Color
			Get
				Return m_cXAxisLineColor
			End Get
			Set(ByVal Value As Color)
				m_cXAxisLineColor = Value
			End Set
		End Property

		Public Property YAxisLineColor() As Color
			Get
				Return m_cYAxisLineColor
			End Get
			Set(ByVal Value As Color)
				m_cYAxisLineColor = Value
			End Set
		End Property

		Public Property XAxisTextColor() As Color
			Get
				Return m_cXAxisTextColor
			End Get
			Set(ByVal Value As Color)
				m_cXAxisTextColor = Value
			End Set
		End Property

		Public Property YAxisTextColor() As Color
			Get
				Return m_cYAxisTextColor
			End Get
			Set(ByVal Value As Color)
				m_cYAxisTextColor = Value
			End Set
		End Property

		Public Property XAxisGridLineColor() As Color
			Get
				Return m_cXAxisGridLineColor
			End Get
			Set(ByVal Value As Color)
				m_cXAxisGridLineColor = Value
			End Set
		End Property

		Public Property YAxisGridLineColor() As Color
			Get
				Return m_cYAxisGridLineColor
			End Get
			Set(ByVal Value As Color)
				m_cYAxisGridLineColor = Value
			End Set
		End Property

		Public Property XAxisGridSubLineColor() As Color
			Get
				Return m_cXAxisGridSubLineColor
			End Get
			Set(ByVal Value As Color)
				m_cXAxisGridSubLineColor = Value
			End Set
		End Property

		Public Property YAxisGridSubLineColor() As Color
			Get
				Return m_cYAxisGridSubLineColor
			End Get
			Set(ByVal Value As Color)
				m_cYAxisGridSubLineColor = Value
			End Set
		End Property

		Public Property ShowXAxisLabels() As Boolean
			Get
				Return m_bShowXAxisLabels
			End Get
			Set(ByVal Value As Boolean)
				m_bShowXAxisLabels = Value
			End Set
		End Property

		Public Property ShowLegend() As Boolean
			Get
				Return m_bShowLegend
			End Get
			Set(ByVal Value As Boolean)
				m_bShowLegend = Value
			End Set
		End Property

		Public Property XAxisHeight() As Double
			Get
				Return m_nXAxisHeight
			End Get
			Set(ByVal Value As Double)
				m_nXAxisHeight = Value
			End Set
		End Property

		Public Property YAxisWidth() As Double
			Get
				Return m_nYAxisWidth
			End Get
			Set(ByVal Value As Double)
				m_nYAxisWidth = Value
			End Set
		End Property

		''' <summary>
		''' Returns the live list, so changes made through it affect this view directly. The setter
		''' replaces the list entirely.
		''' </summary>
		Public Property AllSeries() As List(Of ChartSeries)
			Get
				Return oChartSeries
			End Get
			Set(ByVal Value As List(Of ChartSeries))
				oChartSeries = Value
			End Set
		End Property

		''' <summary>
		''' An out-of-range get returns a new empty series that is not stored. An out-of-range set
		''' is silently ignored.
		''' </summary>
		Public Property Series(Optional ByVal nIndex As Integer = 0) As ChartSeries
			Get
				If (nIndex >= 0 And nIndex < oChartSeries.Count) Then
					Return oChartSeries.Item(nIndex)
				Else
					' Return ChartSeries with no data
					Return New ChartSeries
				End If
			End Get
			Set(ByVal Value As ChartSeries)
				If (nIndex >= 0 And nIndex < oChartSeries.Count) Then
					oChartSeries.Item(nIndex) = Value
				End If
			End Set
		End Property

		Public Property Parent() As Control
			Get
				Return m_oParent
			End Get
			Set(ByVal Value As Control)
				m_oParent = Value
			End Set
		End Property

		Public ReadOnly Property PlotRect() As RectangleF
			Get
				Return m_oPlotRect
			End Get
		End Property

		Public ReadOnly Property LegendRect() As RectangleF
			Get
				Return m_oLegendRect
			End Get
		End Property

#End Region
#Region "ChartView Methods"
		''' <summary>
		''' The default ratio of 100 lets a single view fill the whole chart area.
		''' </summary>
		Public Sub New(Optional ByVal sTitle As String = "", Optional ByVal nRatio As Double = 100)
			m_sTitle = sTitle
			m_nRatio = nRatio
		End Sub

		Public Sub ClearSeries()
			oChartSeries.Clear()
		End Sub

		Public Sub AddSeries(ByVal oSeries As ChartSeries)
			oChartSeries.Add(oSeries)
		End Sub

		''' <summary>
		''' Returns False when no sizing region exists; otherwise reports whether the point lies
		''' inside it.
		''' </summary>
		Public Function IsSizing(ByVal pt As Point)
			IsSizing = False
			If Not (m_gpSizingRegion Is Nothing) Then
				If m_gpSizingRegion.IsVisible(pt.X, pt.Y) = True Then IsSizing = True
			End If
		End Function

		''' <summary>
		''' A view is empty when it has no series or when every series has null or empty Data. The
		''' first series with data ends the scan.
		''' </summary>
		Public Function IsEmpty()
			IsEmpty = True
			If IsNothing(oChartSeries) = False AndAlso oChartSeries.Count > 0 Then
				For Each oSeries As ChartSeries In oChartSeries
					If IsNothing(oSeries) = False AndAlso IsNothing(oSeries.Data) = False AndAlso oSeries.Data.Count > 0 Then
						IsEmpty = False
						Exit For
					End If
				Next
			End If
		End Function

#End Region
	End Class
#End Region
End Class
