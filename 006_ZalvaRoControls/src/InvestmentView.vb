''' <summary>
''' Shows one InvestmentDetail control per DataGroup inside the Layout container and re-raises each
''' child's Analyze event as this view's own. Callers set Data and then call Initialize, which
''' disposes the old children, builds new ones and sizes them. Redraw, also run on every resize,
''' fits each child's width to the container, allowing for the vertical scrollbar when it is shown.
''' </summary>
Public Class InvestmentView

    Public Event Analyze(ByVal oData As ZalvaRo.Objects.StockData.DataGroup)

#Region "Private Members"
    Private m_oData As List(Of ZalvaRo.Objects.StockData.DataGroup) = Nothing
#End Region

#Region "Properties"
    Public Property Data() As List(Of ZalvaRo.Objects.StockData.DataGroup)
        Get
            Return m_oData
        End Get
        Set(ByVal value As List(Of ZalvaRo.Objects.StockData.DataGroup))
            m_oData = value
        End Set
    End Property


    Public ReadOnly Property Count() As Integer
        Get
            Return Layout.Controls.Count
        End Get
    End Property
#End Region

#Region "Methods"
   
    Public Sub Initialize()

        lblHeader.Text = "Results"

        ' Walks backward because disposing a child also removes it from Layout.Controls, which
        ' would shift the indexes still to visit; unhooking first leaves disposed children with no
        ' reference to this view.
        For i As Integer = Layout.Controls.Count - 1 To 0 Step -1
            Dim oOld As Control = Layout.Controls(i)
            Dim oOldDetail As ZalvaRo.Controls.InvestmentDetail = TryCast(oOld, ZalvaRo.Controls.InvestmentDetail)
            If Not IsNothing(oOldDetail) Then
                RemoveHandler oOldDetail.Analyze, AddressOf OnAnalyze
            End If
            oOld.Dispose()
        Next

        Layout.Controls.Clear()

        If Not IsNothing(m_oData) AndAlso m_oData.Count > 0 Then
            ' The header prefix comes only from the first group's profile; a TypeName of "Stock"
            ' gives "Stock Results".
            If Not IsNothing(m_oData(0).ProfileData) Then
                lblHeader.Text = m_oData(0).ProfileData.TypeName & " " & lblHeader.Text
            End If

            For Each oData As ZalvaRo.Objects.StockData.DataGroup In m_oData
                Dim oInvestment As New ZalvaRo.Controls.InvestmentDetail()

                oInvestment.Data = oData

                oInvestment.Margin = New Padding(10, 0, 10, 10)

                AddHandler oInvestment.Analyze, AddressOf OnAnalyze

                Layout.Controls.Add(oInvestment)
            Next
            Redraw()
        End If
    End Sub

    Public Sub Redraw()
        Dim oDetail As InvestmentDetail
        If Layout.Controls.Count > 0 Then
            ' Each child is cast to InvestmentDetail, so Layout must hold only controls of that
            ' type, as Initialize adds.
            For Each oDetail In Layout.Controls
                If Not IsNothing(oDetail) Then

                    If Layout.VerticalScroll.Visible Then
                        ' The 20 covers the 10-pixel left and right margins set in Initialize;
                        ' with a 500-pixel layout and a 17-pixel scrollbar, each child is 463
                        ' wide.
                        oDetail.Width = Layout.Width - System.Windows.Forms.SystemInformation.VerticalScrollBarWidth - 20
                    Else
                        oDetail.Width = Layout.Width - 20
                    End If
                End If

            Next


        End If
    End Sub
#End Region

#Region "Control Events"
    Private Sub InvestmentView_Resize(ByVal sender As System.Object, _
                          ByVal e As System.EventArgs) Handles Me.Resize

        Redraw()
    End Sub

#End Region

#Region "Shared Control Events"
    Private Sub OnAnalyze(ByVal oData As ZalvaRo.Objects.StockData.DataGroup)
        RaiseEvent Analyze(oData)

        ' Runs after the event is raised, so this view comes forward once handlers have reacted.
        Me.BringToFront()
    End Sub
#End Region

End Class
