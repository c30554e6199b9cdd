''' <summary>
''' Adds a Calculator item, a separator and a Help item to a given tool strip, either appended or
''' inserted from a position, and raises OnCalculator or OnHelp when those items are clicked. Build
''' passes its position ByRef to BuildTool, which advances it after each insert.
''' </summary>
Public Class ToolBarComponent

#Region " MEMBER DECLARATIONS "
#End Region

#Region " CLASS EVENTS "

    Public Sub Build(ByRef oToolStrip As ToolStrip, Optional ByVal nIndex As Integer = -1)

        Dim nToolCount As Integer = oToolStrip.Items.Count

        ' A leading separator is added only when appending after existing items.
        If nToolCount > 0 And nIndex = -1 Then BuildTool(oToolStrip, New ToolStripSeparator, nIndex)

        Dim oToolItem As ToolStripItem = ToolBar.Items("Calculator")
        AddHandler oToolItem.Click, AddressOf _OnCalculator
        BuildTool(oToolStrip, oToolItem, nIndex)
        BuildTool(oToolStrip, New ToolStripSeparator(), nIndex)
        oToolItem = ToolBar.Items("Help")
        AddHandler oToolItem.Click, AddressOf _OnHelp
        BuildTool(oToolStrip, oToolItem, nIndex)

        ' With 3 existing items and nIndex 1, the group fills positions 1–3 and this separator
        ' lands at 4.
        If nToolCount > 0 And nIndex >= 0 Then BuildTool(oToolStrip, New ToolStripSeparator, nIndex)

    End Sub

    Private Sub BuildTool(ByRef oToolStrip As ToolStrip, ByVal oToolItem As ToolStripItem, ByRef nIndex As Integer)
        If oToolStrip.Items.Count <= 0 Or nIndex <= -1 Then
            oToolStrip.Items.Add(oToolItem)
            If nIndex > -1 Then nIndex = oToolStrip.Items.Count
        Else
            oToolStrip.Items.Insert(nIndex, oToolItem)
            ' Advancing keeps the next item after this one.
            nIndex += 1
        End If
    End Sub

#End Region

#Region " CLASS METHODS "
#End Region

#Region " EVENTS "

    Public Event OnHelp()
    Private Sub _OnHelp()
        RaiseEvent OnHelp()
    End Sub

    Public Event OnCalculator()
    Private Sub _OnCalculator()
        RaiseEvent OnCalculator()
    End Sub

#End Region

End Class
