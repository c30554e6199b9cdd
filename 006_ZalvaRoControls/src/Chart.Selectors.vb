' Manages the thin pointer bars laid over the stacked chart views, along with the period and span
' lists and the settings and indicator dialogs of the chart control. Each chart index has its own
' vertical bar named "ChartSelectorV_" plus the index, while one horizontal bar named
' "ChartSelectorH" serves all charts; every bar is a PictureBox found by name in Controls. A bar
' follows the mouse through the hover setters until a left click fixes it. The fixed positions
' live in m_nSelectionPos and m_nHorizontalSelectionPos, where NaN means nothing is fixed, and a
' second click or a kill call sets them back to NaN. A sizing drag detected by IsSizing hides the
' bars and clears both fixed positions when it ends, and indicator edits rebuild oCharts from the
' dialog.
Imports ZalvaRo.Forms
Imports ZalvaRo.Objects
Imports ZalvaRo.Controls.Chart.Indicator
Imports Microsoft.VisualBasic.CompilerServices

Partial Public Class Chart
    Inherits System.Windows.Forms.UserControl

    '+
'================================================================================================================
'CONTROLS

    '+
'================================================================================================================
'VARIABLES

    '+
'================================================================================================================
'METHODS
Public Function SaveLayout() As Boolean
Dim nChart As Integer

    ' Stores the selected list positions rather than the item values, so LoadLists can restore
    ' them by index; this only holds while the lists keep the same order.
    oOptionsDlg.SetSettingValue("Period", cbbPeriod.SelectedIndex, -1)
    oOptionsDlg.SetSettingValue("Span", cbbSpan.SelectedIndex, -1)

    ' The table is emptied and its columns declared again on every save, so it holds exactly one
    ' row per current chart: for two charts with ratios 0.7 and 0.3 the rows are (0, 0.7) and (1,
    ' 0.3).
    oDatabase.Table.Clear()

    oDatabase.Table.AddColumn("ChartIndex", GetType(Integer))
    oDatabase.Table.AddColumn("Height", GetType(Double))

    For nChart = 0 To oCharts.Count - 1 Step 1
        oDatabase.Table.AddRow(nChart, oCharts(nChart).Ratio)
    Next
    
    ' And, unlike AndAlso, evaluates both sides, so the layout table is written even when the
    ' options save returns False; the result is True only if both saves succeed.
    SaveLayout = oOptionsDlg.Save() And oDatabase.Save()

End Function

Public Sub ShowSettings()
    
    oOptionsDlg.Title = "Chart Settings"

    ' Reset runs only when Open returns True; a cancelled dialog leaves the chart as it is.
    If oOptionsDlg.Open() = True Then
        Me.Reset()
    End If

End Sub

Public Sub ShowIndicators()
Dim nChart As Integer
Dim oInd As ChartSeries

    oIndicatorsDlg.Clear()
    
    ' AddChart is called once per view in order, so the dialog's chart numbers match oCharts
    ' indices; only series of type Indicator are listed, and other series do not appear in the
    ' dialog.
    For nChart = 0 To oCharts.Count - 1 Step 1

        oIndicatorsDlg.AddChart(oCharts(nChart).Ratio)

        For Each oInd In oCharts(nChart).AllSeries
            If oInd.Type = ChartSeries.SeriesType.Indicator Then
                oIndicatorsDlg.AddItem(nChart, oInd.IndicatorType, oInd.LineType, oInd.Color, oInd.Color2, oInd.Width, oInd.Parameters)
            End If
        Next

    Next
    
    ' On acceptance LoadIndicators rebuilds the views, and the bars, which are named by chart
    ' index, are removed together with both fixed positions, so nothing refers to the old chart
    ' layout when Reset runs.
    If oIndicatorsDlg.Open() = True Then
        Me.LoadIndicators()
        Me.ClearVerticalSelectors()
        Me.ClearHorizontalSelectors()
        
        Me.m_nSelectionPos = Double.NaN
        Me.m_nHorizontalSelectionPos = Double.NaN
        
        Me.Reset()
    End If

End Sub

''' <summary>
''' Creates or updates the vertical bar for chart nIndex, nWidth pixels wide and as tall as the plot
''' rectangle oRect, filled with the Pointer_Color setting. Repeated calls reuse the control found
''' by name, so the MouseUp handler is attached only when the box is first made.
''' </summary>
Private Sub AddVerticalSelector(ByVal nIndex As Integer, ByVal oRect As RectangleF, ByVal nWidth As Integer)
Dim sName As String
Dim cPointer As Color
Dim oSel As Control
Dim oBmp As Bitmap
Dim oGrp As Graphics
Dim oBox As PictureBox
Dim oBmp2 As Bitmap
Dim oGrp2 As Graphics

    sName = "ChartSelectorV_" & nIndex.ToString
    cPointer = CType(oOptionsDlg.GetSettingValue("Pointer_Color"), Color)

    oSel = Controls.Item(sName)

    If IsNothing(oSel) = True Then
        
        oBox = New PictureBox

        oBox.Name = sName
        
        oBox.BorderStyle = BorderStyle.None
        oBox.ContextMenuStrip = ctmPopup
        
        
        AddHandler oBox.MouseUp, AddressOf ChartSelectorV_MouseUp

        ' A plot with no area gives a 1 by 1 bar at (-1, -1), just outside the visible area,
        ' because Bitmap rejects a width or height of zero.
        If IsNothing(oRect) = False AndAlso oRect.Width > 0 AndAlso oRect.Height > 0 Then
            oBox.Width = nWidth
            oBox.Height = oRect.Height
            oBox.Location = New Point(oRect.Left, oRect.Top)
        Else
            oBox.Width = 1
            oBox.Height = 1
            oBox.Location = New Point(-1, -1)
        End If
    
        ' The Graphics overload gives the bitmap the resolution of the box's screen surface.
        oBmp = New Bitmap(oBox.Width, oBox.Height, oBox.CreateGraphics)

        oGrp = Graphics.FromImage(oBmp)

        oGrp.FillRectangle(New SolidBrush(cPointer), New RectangleF(0, 0, oBox.Width, oBox.Height))
        oBox.Image = oBmp
        
        Me.Controls.Add(oBox)
        ' BringToFront keeps the bar above the chart area so it stays visible and gets its own
        ' mouse clicks.
        Me.Controls.Item(sName).BringToFront()
    
    Else

        ' An existing bar is only resized here for a valid plot; its position is left to the hover
        ' and selection setters, except that an empty plot parks it at (-1, -1).
        If IsNothing(oRect) = False AndAlso oRect.Width > 0 And oRect.Height > 0 Then
            oSel.Width = nWidth
            oSel.Height = oRect.Height
        Else
            oSel.Width = 1
            oSel.Height = 1
            oSel.Location = New Point(-1, -1)
        End If
    
        
        Using oGrpSel As Graphics = CType(oSel, PictureBox).CreateGraphics
            oBmp2 = New Bitmap(oSel.Width, oSel.Height, oGrpSel)
        End Using

        oGrp2 = Graphics.FromImage(oBmp2)

        Using oBrush As New SolidBrush(cPointer)
            oGrp2.FillRectangle(oBrush, New RectangleF(0, 0, oSel.Width, oSel.Height))
        End Using
        oGrp2.Dispose()
        ' The new image is assigned before the old one is disposed, so the box never holds a
        ' disposed bitmap while it may paint.
        Dim oOldImage As Image = CType(oSel, PictureBox).Image
        CType(oSel, PictureBox).Image = oBmp2
        If IsNothing(oOldImage) = False Then oOldImage.Dispose()
        
        oSel.BringToFront()

    End If


End Sub

''' <summary>
''' Works like AddVerticalSelector for the single horizontal bar: it spans the width of oRect and is
''' nHeight pixels high, and because one bar serves all charts no index is taken.
''' </summary>
Private Sub AddHorizontalSelector(ByVal oRect As RectangleF, ByVal nHeight As Integer)
Dim sName As String
Dim cPointer As Color
Dim oSel As Control
Dim oBmp As Bitmap
Dim oGrp As Graphics
Dim oBox As PictureBox
Dim oBmp2 As Bitmap
Dim oGrp2 As Graphics

    sName = "ChartSelectorH"
    cPointer = CType(oOptionsDlg.GetSettingValue("Pointer_Color"), Color)
    
    oSel = Controls.Item(sName)

    If IsNothing(oSel) = True Then
        
        oBox = New PictureBox
        
        
        oBox.Name = sName
        
        oBox.BorderStyle = BorderStyle.None
        oBox.ContextMenuStrip = ctmPopup
        
        
        AddHandler oBox.MouseUp, AddressOf ChartSelectorH_MouseUp

        If IsNothing(oRect) = False AndAlso oRect.Width > 0 AndAlso oRect.Height > 0 Then
            oBox.Height = nHeight
            oBox.Width = oRect.Width
            oBox.Location = New Point(oRect.Left, oRect.Top)
        Else
            oBox.Width = 1
            oBox.Height = 1
            oBox.Location = New Point(-1, -1)
        End If
    
        oBmp = New Bitmap(oBox.Width, oBox.Height, oBox.CreateGraphics)

        oGrp = Graphics.FromImage(oBmp)

        oGrp.FillRectangle(New SolidBrush(cPointer), New RectangleF(0, 0, oBox.Width, oBox.Height))
        oBox.Image = oBmp
        
        Me.Controls.Add(oBox)
        Me.Controls.Item(sName).BringToFront()
    
    Else

        If IsNothing(oRect) = False AndAlso oRect.Width > 0 And oRect.Height > 0 Then
            oSel.Height = nHeight
            oSel.Width = oRect.Width
        Else
            oSel.Width = 1
            oSel.Height = 1
            oSel.Location = New Point(-1, -1)
        End If
    
        Using oGrpSel As Graphics = CType(oSel, PictureBox).CreateGraphics
            oBmp2 = New Bitmap(oSel.Width, oSel.Height, oGrpSel)
        End Using

        oGrp2 = Graphics.FromImage(oBmp2)

        Using oBrush As New SolidBrush(cPointer)
            oGrp2.FillRectangle(oBrush, New RectangleF(0, 0, oSel.Width, oSel.Height))
        End Using
        oGrp2.Dispose()
        Dim oOldImage As Image = CType(oSel, PictureBox).Image
        CType(oSel, PictureBox).Image = oBmp2
        If IsNothing(oOldImage) = False Then oOldImage.Dispose()

        oSel.BringToFront()

    End If

End Sub


''' <summary>
''' Show and Hide only switch the visibility of an existing bar and do nothing when no control has
''' that name.
''' </summary>
Private Sub ShowVerticalSelector(ByVal nIndex As Integer)
Dim oSel As Control
Dim sName As String

    sName = "ChartSelectorV_" & nIndex.ToString
        
    oSel = Controls(sName)

    If IsNothing(oSel) = False Then
        oSel.Visible = True
    End If

End Sub

Private Sub ShowHorizontalSelector()
Dim oSel As Control
Dim sName As String
    
    sName = "ChartSelectorH"

    oSel = Controls(sName)

    If IsNothing(oSel) = False Then
        oSel.Visible = True
    End If

End Sub

Private Sub HideVerticalSelector(ByVal nIndex As Integer)
Dim oSel As Control
Dim sName As String

    sName = "ChartSelectorV_" & nIndex.ToString
        
    oSel = Controls(sName)

    If IsNothing(oSel) = False Then
        oSel.Visible = False
    End If

End Sub

Private Sub HideHorizontalSelector()
Dim oSel As Control
Dim sName As String

    sName = "ChartSelectorH"

    oSel = Controls(sName)

    If IsNothing(oSel) = False Then
        oSel.Visible = False
    End If

End Sub

''' <summary>
''' Removes bars 0, 1, 2 and so on in order and stops at the first name not found, so bars must be
''' numbered from 0 without gaps; a bar after a gap is not reached. Each removed bar's image and
''' control are disposed.
''' </summary>
Private Sub ClearVerticalSelectors()
Dim nIndex As Integer
Dim oSel As Control
Dim sName As String
Dim bExists As Boolean

    nIndex = 0
    bExists = False

    Do
        
        sName = "ChartSelectorV_" & nIndex.ToString
        
        oSel = Controls(sName)

        bExists = (IsNothing(oSel) = False)

        If bExists Then
            Controls.Remove(oSel)
            If IsNothing(CType(oSel, PictureBox).Image) = False Then CType(oSel, PictureBox).Image.Dispose()
            oSel.Dispose()
        End If

        ' After the loop nIndex is one more than the number removed: with bars 0 and 1 the checks
        ' for 0, 1 and 2 leave nIndex at 3, and with none it is 1.
        nIndex += 1

    Loop While bExists

    ' Focus goes back to the chart after selectors were removed. The chart's paint calls this
    ' too, so a call that removes none leaves focus where it is: under Mono the chart is painted
    ' again when the symbol box's list shows over it, and typed keys would go to the chart.
    If nIndex > 1 Then Focus()

End Sub

Private Sub ClearHorizontalSelectors()
Dim oSel As Control
Dim sName As String
Dim bExists As Boolean

    bExists = False

    ' There is only one horizontal bar, so one lookup takes the place of the loop used for the
    ' vertical bars.
    sName = "ChartSelectorH"

    oSel = Controls(sName)

    bExists = (IsNothing(oSel) = False)

    If bExists Then
        Controls.Remove(oSel)
        ' As in ClearVerticalSelectors, focus goes back to the chart only after a removal.
        Focus()
    End If

End Sub

''' <summary>
''' Moves chart nIndex's bar to follow the mouse at nX, but only while no vertical selection is
''' fixed; once m_nSelectionPos holds a number the bar stays where the click put it.
''' </summary>
Private Sub SetVerticalHover(ByVal nIndex As Integer, ByVal nX As Double, ByVal oRect As RectangleF)
Dim oSel As Control
Dim sName As String

    sName = "ChartSelectorV_" & nIndex.ToString
        
    oSel = Controls(sName)

    If IsNothing(oSel) = True Then Exit Sub
    If IsNothing(oRect) = True Then Exit Sub

    If Double.IsNaN(Me.m_nSelectionPos) = False Then Exit Sub

    ' NaN or a plot with no area leaves the bar where it is.
    If Double.IsNaN(nX) = False AndAlso oRect.Width > 0 AndAlso oRect.Height > 0 Then

        ' nX is clamped so the whole bar stays inside the plot: with Left 50, Right 400 and a
        ' 2-pixel bar, nX 30 becomes 50 and nX 399 becomes 398.
        If nX < oRect.Left Then
            nX = oRect.Left
        End If

        If nX + oSel.Width > oRect.Right Then
            nX = oRect.Right - oSel.Width
        End If

        oSel.Location = New Point(nX, oRect.Top)
        ' The clamped position, not the raw mouse X, is kept as the hover position.
        Me.m_nHoverSelectionPos = nX
    
    End If

End Sub

''' <summary>
''' The horizontal bar is shared, so the plot is found by searching for the first chart whose plot
''' contains nY; the bar then starts at that plot's left edge at height nY.
''' </summary>
Private Sub SetHorizontalHover(ByVal nY As Double)
Dim oSel As Control
Dim sName As String
Dim oRect As RectangleF
Dim nChart As Integer

    sName = "ChartSelectorH"
        
    oSel = Controls(sName)

    If IsNothing(oSel) = True Then Exit Sub
    If IsNothing(oCharts) = True Then Exit Sub

    If Double.IsNaN(Me.m_nHorizontalSelectionPos) = False Then Exit Sub

    If Double.IsNaN(nY) = False Then

        Dim bFound As Boolean = False

        For nChart = 0 To oCharts.Count - 1 Step 1

            oRect = oCharts(nChart).PlotRect

            If IsNothing(oRect) = False AndAlso oRect.Width > 0 AndAlso oRect.Height > 0 AndAlso _
                Double.IsNaN(nY) = False AndAlso _
                    nY >= oRect.Top AndAlso nY <= oRect.Bottom Then

                oSel.Location = New Point(oRect.Left, nY)

                bFound = True
                
                Exit For

            End If
        Next

        ' When nY lies in no plot with area, the bar is parked at (-1, -1) instead of being left
        ' at its last place.
        If bFound = False Then
            oSel.Location = New Point(-1, -1)
        End If

    End If

End Sub

''' <summary>
''' Fixes chart nIndex's bar. NaN keeps the bar's current X, which is how a click on a bar turns its
''' hover position into the selection. The value is clamped as in SetVerticalHover and written to
''' the shared m_nSelectionPos, so with several charts the last call decides the stored value.
''' </summary>
Private Sub SetVerticalSelection(ByVal nIndex As Integer, ByVal nX As Double, ByVal oRect As RectangleF)
Dim oSel As Control
Dim sName As String

    sName = "ChartSelectorV_" & nIndex.ToString
        
    oSel = Controls(sName)

    If IsNothing(oSel) = True Then Exit Sub
    If IsNothing(oRect) = True Then Exit Sub

    If oRect.Width > 0 AndAlso oRect.Height > 0 Then

        If Double.IsNaN(nX) = True Then nX = oSel.Location.X

        If nX < oRect.Left Then
            nX = oRect.Left
        End If

        If nX + oSel.Width > oRect.Right Then
            nX = oRect.Right - oSel.Width
        End If

        Me.m_nSelectionPos = nX

        oSel.Location = New Point(nX, oRect.Top)
        oSel.BringToFront()
    
    End If

End Sub

''' <summary>
''' Computes the same clamped X as SetVerticalSelection without moving the bar or touching
''' m_nSelectionPos; -1 means the bar is missing or the plot has no area.
''' </summary>
Private Function GetVerticalSelection(ByVal nIndex As Integer, ByVal nX As Double, ByVal oRect As RectangleF) As Double
Dim oSel As Control
Dim sName As String

    GetVerticalSelection = -1

    sName = "ChartSelectorV_" & nIndex.ToString
        
    oSel = Controls(sName)

    If IsNothing(oSel) = True Then Exit Function
    If IsNothing(oRect) = True Then Exit Function

    If oRect.Width > 0 AndAlso oRect.Height > 0 Then

        If Double.IsNaN(nX) = True Then nX = oSel.Location.X

        If nX < oRect.Left Then
            nX = oRect.Left
        End If

        If nX + oSel.Width > oRect.Right Then
            nX = oRect.Right - oSel.Width
        End If

        GetVerticalSelection = nX

    End If

End Function

''' <summary>
''' Fixes the horizontal bar at nY in the first plot that contains it, with NaN taking the bar's
''' current Y. If no plot contains the value, nothing is stored and m_nHorizontalSelectionPos keeps
''' its previous value.
''' </summary>
Private Sub SetHorizontalSelection(ByVal nY As Double)
Dim oSel As Control
Dim sName As String
Dim oRect As RectangleF
Dim nChart As Integer

    sName = "ChartSelectorH"
        
    oSel = Controls(sName)

    If IsNothing(oSel) = True Then Exit Sub
    If IsNothing(oCharts) = True Then Exit Sub

    For nChart = 0 To oCharts.Count - 1 Step 1

        oRect = oCharts(nChart).PlotRect

        ' Inside the loop this replaces NaN only on the first pass; after that nY is a number.
        If Double.IsNaN(nY) = True Then nY = oSel.Location.Y

        If IsNothing(oRect) = False AndAlso oRect.Height > 0 AndAlso oRect.Width > 0 AndAlso _
            nY >= oRect.Top AndAlso nY <= oRect.Bottom Then

            Me.m_nHorizontalSelectionPos = nY

            oSel.Location = New Point(oRect.Left, nY)
            oSel.BringToFront()

            Exit For

        End If
    Next

End Sub

''' <summary>
''' Places a fixed vertical selection again after a redraw, keeping the stored X but using the
''' plot's current top; if nothing is fixed or the stored X now lies outside the plot, the selection
''' is dropped for every chart.
''' </summary>
Private Sub ShowVerticalSelection(ByVal nIndex As Integer, ByVal oRect As RectangleF)
Dim oSel As Control
Dim sName As String

    sName = "ChartSelectorV_" & nIndex.ToString
        
    oSel = Controls(sName)

    If IsNothing(oSel) = False AndAlso IsNothing(oRect) = False AndAlso _
        Double.IsNaN(Me.m_nSelectionPos) = False AndAlso Me.m_nSelectionPos >= oRect.Left AndAlso Me.m_nSelectionPos <= oRect.Right Then

        oSel.Location = New Point(Me.m_nSelectionPos, oRect.Top)

    Else

        Me.KillVerticalSelection()

    End If

End Sub

''' <summary>
''' The stored Y must fall inside some plot; otherwise the horizontal selection is cleared and the
''' bar parked.
''' </summary>
Private Sub ShowHorizontalSelection()
Dim oSel As Control
Dim sName As String
Dim oRect As RectangleF
Dim nChart As Integer

    sName = "ChartSelectorH"
        
    oSel = Controls(sName)

    If IsNothing(oSel) = False AndAlso IsNothing(oCharts) = False Then

        Dim bFound As Boolean = False

        For nChart = 0 To oCharts.Count - 1 Step 1

            oRect = oCharts(nChart).PlotRect

            If IsNothing(oRect) = False AndAlso Double.IsNaN(Me.m_nHorizontalSelectionPos) = False AndAlso _
                    Me.m_nHorizontalSelectionPos >= oRect.Top AndAlso Me.m_nHorizontalSelectionPos <= oRect.Bottom Then

                oSel.Location = New Point(oRect.Left, Me.m_nHorizontalSelectionPos)

                bFound = True
                Exit For

            End If
        Next

        If bFound = False Then
            Me.KillHorizontalSelection()
        End If

    End If

End Sub

Private Sub KillVerticalSelection()
Dim nChart As Integer
Dim oRect As RectangleF

    ' m_nSelectionPos must be cleared first, since SetVerticalHover ignores calls while a
    ' selection is fixed. Passing -1 then moves each bar to its plot's left edge, because -1 lies
    ' left of any plot that starts at 0 or more.
    Me.m_nSelectionPos = Double.NaN

    If IsNothing(oCharts) = False Then
        For nChart = 0 To oCharts.Count - 1 Step 1

            oRect = oCharts(nChart).PlotRect
            SetVerticalHover(nChart, -1, oRect)

        Next
    End If

End Sub

Private Sub KillHorizontalSelection()

    ' Cleared first for the same reason as in KillVerticalSelection; -1 lies in no plot whose top
    ' is 0 or more, so SetHorizontalHover parks the bar at (-1, -1).
    Me.m_nHorizontalSelectionPos = Double.NaN

    SetHorizontalHover(-1)

End Sub

''' <summary>
''' Replaces oCharts with one new view per chart in the indicators dialog, copying each row's
''' indicator, line type, colours, width and parameters into a new series; each view's Ratio comes
''' from GetChartWidth.
''' </summary>
Private Sub LoadIndicators()
Dim nChart As Integer
Dim nIndex As Integer
Dim oInd As ChartView
Dim oSeries As ChartSeries
Dim oIndicator As New Chart.Indicator
Dim nViz As Integer
Dim cColor1 As Color
Dim cColor2 As Color
Dim nWidth As Integer
Dim oParams As ParameterList
Dim nType As Chart.LineType
Dim eType As Indicator.IndicatorType

    oCharts.Clear()

    nViz = -1

    For nChart = 0 To oIndicatorsDlg.ChartCount - 1 Step 1

        oInd = New ChartView("", 100)
        oInd.Parent = Me
        oInd.Ratio = oIndicatorsDlg.GetChartWidth(nChart)
        oInd.ShowXAxisLabels = False
        
        For nIndex = 0 To oIndicatorsDlg.IndicatorCount(nChart) - 1 Step 1

            eType = CType(oIndicatorsDlg.GetItemValue(nChart, nIndex, "Indicator"), Indicator.IndicatorType)
            oIndicator.Type = eType

            oSeries = New ChartSeries

            nType = CType(oIndicatorsDlg.GetItemValue(nChart, nIndex, "Type"), Chart.LineType)

            cColor1 = CType(oIndicatorsDlg.GetItemValue(nChart, nIndex, "Color_1"), Color)
            cColor2 = CType(oIndicatorsDlg.GetItemValue(nChart, nIndex, "Color_2"), Color)
            nWidth = CType(oIndicatorsDlg.GetItemValue(nChart, nIndex, "Width"), Integer)
            oParams = CType(oIndicatorsDlg.GetItemValue(nChart, nIndex, "Parameters"), ParameterList)

            oSeries.IndicatorType = eType
            oSeries.LineType = nType
            oSeries.Color = cColor1
            oSeries.Color2 = cColor2
            oSeries.Width = nWidth
            oSeries.Parameters = oParams

            oInd.AddSeries(oSeries)

        Next

        If oInd.AllSeries.Count > 0 Then
            nViz = nChart
        End If

        oCharts.Add(oInd)

    Next

    ' X-axis labels go only to the last chart that has at least one series: with series counts 2,
    ' 1 and 0, chart 1 gets them, and if every chart is empty none shows them.
    If nViz >= 0 Then
        oCharts(nViz).ShowXAxisLabels = True
    End If

End Sub

Private Sub BuildMenu(ByRef oMenu As ToolStripMenuItem, ByVal oMenuItem As ToolStripItem, ByRef nIndex As Integer)

    ' When the menu is empty or nIndex is -1 or lower, the item is appended. An index of 0 or
    ' more then moves past it, so the next item follows it.
    If (oMenu.DropDownItems.Count <= 0) Or (nIndex <= -1) Then

        oMenu.DropDownItems.Add(oMenuItem)
        If nIndex > -1 Then nIndex = oMenu.DropDownItems.Count
    Else
        ' Insertion at nIndex shifts later items down, and nIndex moves to the next slot, so items
        ' inserted one after another from 3 land at 3, 4 and 5.
        oMenu.DropDownItems.Insert(nIndex, oMenuItem)
        nIndex += 1
    End If

End Sub

''' <summary>
''' Fills the period and span lists and restores their last selected positions from the options.
''' </summary>
Private Sub LoadLists()
Dim nIndex As Integer
Dim nPeriod As Integer
Dim nSpan As Integer

    cbbPeriod.Items.Clear()

    cbbPeriod.Items.Add(New ListItem("5 Days", 5))
    cbbPeriod.Items.Add(New ListItem("10 Days", 10))
    cbbPeriod.Items.Add(New ListItem("15 Days", 15))
    cbbPeriod.Items.Add(New ListItem("30 Days", 30))
    cbbPeriod.Items.Add(New ListItem("60 Days", 60))
    cbbPeriod.Items.Add(New ListItem("90 Days", 90))

    ' Months count as 21 units and years as 252, in the same unit as the day entries: "3 Months"
    ' is 63 and "2 Years" is 504.
    cbbPeriod.Items.Add(New ListItem("1 Month", 1*21))
    cbbPeriod.Items.Add(New ListItem("2 Months", 2*21))
    cbbPeriod.Items.Add(New ListItem("3 Months", 3*21))
    cbbPeriod.Items.Add(New ListItem("4 Months", 4*21))
    cbbPeriod.Items.Add(New ListItem("5 Months", 5*21))
    cbbPeriod.Items.Add(New ListItem("6 Months", 6*21))
    cbbPeriod.Items.Add(New ListItem("7 Months", 7*21))
    cbbPeriod.Items.Add(New ListItem("8 Months", 8*21))
    cbbPeriod.Items.Add(New ListItem("9 Months", 9*21))
    cbbPeriod.Items.Add(New ListItem("10 Months", 10*21))
    cbbPeriod.Items.Add(New ListItem("11 Months", 11*21))
    
    cbbPeriod.Items.Add(New ListItem("1 Year", 1*252))
    cbbPeriod.Items.Add(New ListItem("2 Years", 2*252))
    cbbPeriod.Items.Add(New ListItem("3 Years", 3*252))

    ' Entries for 2 up to m_nMaxYears years follow the fixed ones: with m_nMaxYears at 4 they add
    ' 504, 756 and 1008.
    If m_nMaxYears > 1 Then

        For nIndex = 2 To m_nMaxYears Step 1

            cbbPeriod.Items.Add(New ListItem(nIndex.ToString & " Years", nIndex*252))

        Next

    End If

    cbbSpan.Items.Clear()

    cbbSpan.Items.Add(New ListItem("1 Day", 1))
    cbbSpan.Items.Add(New ListItem("3 Days", 3))
    cbbSpan.Items.Add(New ListItem("5 Days", 5))
    cbbSpan.Items.Add(New ListItem("7 Days", 7))
    cbbSpan.Items.Add(New ListItem("1 Week", 1*5))
    cbbSpan.Items.Add(New ListItem("2 Weeks", 2*5))
    cbbSpan.Items.Add(New ListItem("3 Weeks", 3*5))
    cbbSpan.Items.Add(New ListItem("1 Month", 1*21))
    cbbSpan.Items.Add(New ListItem("2 Months", 2*21))
    cbbSpan.Items.Add(New ListItem("3 Months", 3*21))

    If IsNothing(oOptionsDlg) = False Then

        ' These are the list positions written by SaveLayout.
        nPeriod = CType(oOptionsDlg.GetSettingValue("Period"), Integer)
        nSpan = CType(oOptionsDlg.GetSettingValue("Span"), Integer)

        If cbbPeriod.Items.Count > 0 Then
            If (cbbPeriod.Items.Count > nPeriod) AndAlso (nPeriod >= 0) Then
                cbbPeriod.SelectedIndex = nPeriod
            Else
                ' Index 17 is "1 Year", since six day entries at 0 to 5 and eleven month entries
                ' at 6 to 16 come before it; a missing or out-of-range period falls back to it, as
                ' the span falls back to "1 Day". Setting SelectedIndex raises
                ' SelectedIndexChanged, which calls Reset.
                cbbPeriod.SelectedIndex = 17
            End If
        End If

        If cbbSpan.Items.Count > 0 Then
            If (cbbSpan.Items.Count > nSpan) AndAlso (nSpan >= 0) Then
                cbbSpan.SelectedIndex = nSpan
            Else
                cbbSpan.SelectedIndex = 0
            End If
        End If

    End If

End Sub

' *******************************************************************************************************
' FORM EVENT PROCEDURES
Private Sub Chart_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    ' m_bInitialized makes the lists fill only once even if Load is raised again.
    If Me.m_bInitialized = False Then

        Me.LoadLists()

        m_bInitialized = True

    End If

End Sub

    '+
' *******************************************************************************************************
'  CONTROLS EVENT PROCEDURES

Private Sub btnSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSettings.Click

    ' The toolbar buttons and the menu items open the same two dialogs.
    Me.ShowSettings()

End Sub

Private Sub btnIndicators_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIndicators.Click

    Me.ShowIndicators()

End Sub

Private Sub mSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mSettings.Click

    Me.ShowSettings()

End Sub

Private Sub mIndicators_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mIndicators.Click

    Me.ShowIndicators()

End Sub

Private Sub cbbPeriod_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbbPeriod.SelectedIndexChanged

    ' Any change of period or span rebuilds the chart through Reset.
    Me.Reset()

End Sub

Private Sub cbbSpan_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbbSpan.SelectedIndexChanged

    Me.Reset()

End Sub

''' <summary>
''' A left click on a vertical bar toggles: with nothing fixed, each chart's bar and the horizontal
''' bar are fixed where they hover, since NaN keeps their current place; with anything fixed, both
''' selections are cleared. Redraw then repaints, and Focus returns keys to the chart.
''' </summary>
Private Sub ChartSelectorV_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
Dim oRect As RectangleF
Dim nChart As Integer

    If e.Button = MouseButtons.Left Then
        
        If Double.IsNaN(Me.m_nSelectionPos) AndAlso _
            Double.IsNaN(Me.m_nHorizontalSelectionPos) Then

            For nChart = 0 To oCharts.Count - 1 Step 1

                oRect = oCharts(nChart).PlotRect
                SetVerticalSelection(nChart, Double.NaN, oRect)

            Next

            SetHorizontalSelection(Double.NaN)

        Else

            KillVerticalSelection()
            KillHorizontalSelection()

        End If

        Redraw()

        Focus()
    End If

End Sub

''' <summary>
''' The same toggle as ChartSelectorV_MouseUp, starting with the horizontal bar; the end state is
''' the same.
''' </summary>
Private Sub ChartSelectorH_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
Dim oRect As RectangleF
Dim nChart As Integer

    If e.Button = MouseButtons.Left Then
        
        If Double.IsNaN(Me.m_nSelectionPos) AndAlso _
            Double.IsNaN(Me.m_nHorizontalSelectionPos) Then

            SetHorizontalSelection(Double.NaN)

            For nChart = 0 To oCharts.Count - 1 Step 1

                oRect = oCharts(nChart).PlotRect
                SetVerticalSelection(nChart, Double.NaN, oRect)

            Next

        Else

            KillHorizontalSelection()
            KillVerticalSelection()

        End If
        
        Redraw()

        Focus()

    End If

End Sub

''' <summary>
''' Starts a sizing drag when a view's IsSizing accepts the press point, recording that view's index
''' and the starting Y; the index is counted by hand because For Each gives none.
''' </summary>
Private Sub ChartArea_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ChartArea.MouseDown
Dim nChart As Integer

    If e.Button = MouseButtons.Left Then

        Me.m_bIsSizing = False
        Me.m_nSizingChart = -1
        Me.m_nSizingYPos = -1

        nChart = 0

        For Each oCh As ChartView In Me.oCharts
            If CBool(oCh.IsSizing(e.Location)) = True Then
                Me.m_bIsSizing = True
                Me.m_nSizingChart = nChart
                Me.m_nSizingYPos = e.Y
                Exit For
            End If

            nChart += 1

        Next

        ' Bars are hidden during sizing so they do not sit over plots whose size is changing.
        If Me.m_bIsSizing = True Then

            For nChart = 0 To oCharts.Count - 1 Step 1
                HideVerticalSelector(nChart)
            Next

            HideHorizontalSelector()

        End If

    End If

End Sub

''' <summary>
''' Ends a sizing drag or, when none is running, toggles a selection at the click point.
''' </summary>
Private Sub ChartArea_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ChartArea.MouseUp
Dim nChart As Integer

    If e.Button = MouseButtons.Left Then

        If Me.m_bIsSizing Then
            
            Me.m_bIsSizing = False
            Me.m_nSizingChart = -1
            Me.m_nSizingYPos = -1

            ' Redraw comes before the bars are shown again; the fixed positions are then cleared
            ' because they were taken at the old plot sizes.
            Redraw()

            For nChart = 0 To oCharts.Count - 1 Step 1
                ShowVerticalSelector(nChart)
            Next

            ShowHorizontalSelector()
            KillVerticalSelection()
            KillHorizontalSelection()

        Else

            If Double.IsNaN(Me.m_nSelectionPos) AndAlso _
                Double.IsNaN(Me.m_nHorizontalSelectionPos) Then
                
                For nChart = 0 To oCharts.Count - 1 Step 1
                    
                    ' The click X is shifted by the view's y-axis line width plus one before
                    ' clamping: with e.X at 120 and a width of 1 the bar is fixed at 122 if that
                    ' fits in the plot.
                    SetVerticalSelection(nChart, e.X + oCharts(nChart).YAxisLineWidth + 1, oCharts(nChart).PlotRect)
                    
                    If nChart = 0 Then
                        ' The horizontal bar is shared, so it is set once, using chart 0's x-axis
                        ' line width as offset; SetHorizontalSelection still searches every plot
                        ' for the resulting Y.
                        SetHorizontalSelection(e.Y + oCharts(nChart).XAxisLineWidth + 1)
                    End If
                Next
            
            Else

                KillVerticalSelection()
                KillHorizontalSelection()
            
            End If


            Redraw()

        End If

        ' Focus is taken back after any left release, whether sizing or not.
        Focus()

    End If

End Sub

End Class
