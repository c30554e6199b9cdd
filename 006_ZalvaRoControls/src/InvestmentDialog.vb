' Lists one InvestmentDetail panel per stock data group and passes each panel's Analyze request
' out through the dialog's own Analyze event. Callers set Data and then call Initialize.
' Initialize rebuilds the panels from scratch, puts the first group's profile type name in front
' of the header and calls Redraw. Redraw sizes each panel to the layout's width, and it runs again
' on every resize.
Imports ZalvaRo.Objects

Public Class InvestmentDialog


    Public Delegate Sub AnalyzeEventHandler(ByVal oData As StockData.DataGroup)
    Public Event Analyze As InvestmentDialog.AnalyzeEventHandler
    ''' <summary>
    ''' Passes a panel's request on to this dialog's handlers and then brings the dialog to the
    ''' front, so it stays visible after those handlers run.
    ''' </summary>
    Private Sub OnAnalyze(ByVal oData As StockData.DataGroup)
        RaiseEvent Analyze(oData)
        Me.BringToFront()
    End Sub

    Private m_oData As List(Of StockData.DataGroup) = Nothing
    Public Property Data() As List(Of StockData.DataGroup)
        Get
            Return m_oData
        End Get
        Set(ByVal value As List(Of StockData.DataGroup))
            m_oData = value
        End Set
    End Property

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Sub Initialize()
        Me.lblHeader.Text = "Picks For " + Date.Now.ToString("dddd, MMMM d")
        ' Walks backwards because disposing a control removes it from the collection. Handlers are
        ' detached first so that old panels no longer forward Analyze.
        For i As Integer = Me.Layout.Controls.Count - 1 To 0 Step -1
            Dim oOld As InvestmentDetail = TryCast(Me.Layout.Controls(i), InvestmentDetail)
            If (Not IsNothing(oOld)) Then RemoveHandler oOld.Analyze, AddressOf OnAnalyze
            Me.Layout.Controls(i).Dispose()
        Next
        Me.Layout.Controls.Clear()

        If (Not IsNothing(m_oData)) AndAlso (m_oData.Count > 0) Then
            If (Not IsNothing(m_oData(0).ProfileData)) Then
                Me.lblHeader.Text = m_oData(0).ProfileData.TypeName + " " + Me.lblHeader.Text
            End If

            For Each oGroup As StockData.DataGroup In Me.m_oData

                Dim oInvestment As New InvestmentDetail
                oInvestment.Data = oGroup
                oInvestment.Margin = New Padding(10, 0, 10, 10)
                AddHandler oInvestment.Analyze, AddressOf OnAnalyze
                Me.Layout.Controls.Add(oInvestment)
            Next
            Me.Redraw()
        End If
    End Sub
    Public Sub Redraw()
        If (Me.Layout.Controls.Count > 0) Then
            For Each oControl As Object In Me.Layout.Controls
                Dim oInvestmentDetail As InvestmentDetail = CType(oControl, InvestmentDetail)
                If (Not IsNothing(oInvestmentDetail)) Then
                    If (Me.Layout.VerticalScroll.Visible) Then
                        ' Subtracts the scroll bar width when the bar is shown, plus 20 pixels for
                        ' the panels' 10-pixel left and right margins. For example, a 500-pixel
                        ' layout with a 17-pixel bar gives 463.
                        oInvestmentDetail.Width = Me.Layout.Width - System.Windows.Forms.SystemInformation.VerticalScrollBarWidth - 20
                    Else
                        oInvestmentDetail.Width = Me.Layout.Width - 20
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub InvestmentDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub InvestmentDialog_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Redraw()

    End Sub
End Class
