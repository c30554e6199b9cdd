' Shows one stock profile as a header above a two-column name and value list. The Data property
' only stores the profile, and nothing changes on screen until UpdateData runs. That call pushes
' the name and symbol to Header and rebuilds the list from the profile's fields. The constructor
' sets the list up once, with hidden column and row headers, no selection and WhiteSmoke as its
' alternate color.
Option Strict Off
Option Explicit On

Imports System.Drawing.Color
Imports System.Graphics
Imports System.Math
Imports System.String

Imports ZalvaRo.Objects
Imports ZalvaRo.Objects.DrawingEx
Imports ZalvaRo.Objects.StockData
Imports ZalvaRo.Objects.StockData.Enums

Public Class Index

#Region " Member Variables "
    Private m_oData As ZalvaRo.Objects.StockData.Profile
#End Region

#Region " Constructors "
    Public Sub New()
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' N.B. Add any initialization after the InitializeComponent() call.

        ListCtrl.AlternateColor = Color.WhiteSmoke
        ListCtrl.ColumnHeadersVisible = False
        ListCtrl.RowHeadersVisible = False
        ListCtrl.Selectable = False

        ' The first column holds row labels in bold and the second their formatted values; AddItem
        ' in UpdateData supplies them in that order.
        ListCtrl.AddColumn("Name", ZalvaRo.Controls.ReportList.ColumnType.Label, GetType(String), 50, True, New ZalvaRo.Controls.ReportList.CellStyle(FontStyle.Bold))
        ListCtrl.AddColumn("Value", ZalvaRo.Controls.ReportList.ColumnType.Label, GetType(String), 50, True, Nothing)

    End Sub

#End Region

#Region " Properties "
    Public Property Data() As ZalvaRo.Objects.StockData.Profile
        Get
            Return m_oData
        End Get
        Set(ByVal Value As ZalvaRo.Objects.StockData.Profile)
            m_oData = Value
        End Set
    End Property

#End Region

#Region " Methods "
    Public Sub UpdateData()
        ' With no profile assigned, the call leaves the header and the list as they were.
        If Not IsNothing(m_oData) Then
            ' Header text is replaced only for a named profile. An unnamed one keeps the previous
            ' title and symbol while the list below is still rebuilt.
            If Not Validator.IsNull(m_oData.Name) Then
                Header.SubTitle = m_oData.Symbol
                Header.Title = m_oData.Name
                Header.UpdateData()
            End If
            With ListCtrl
                ' Clearing first keeps repeated calls from stacking a second set of rows.
                .Rows.Clear()
                .AddItem("Last Trade", Formatter.FormatDate(m_oData.LastTrade, "ddd, MMM dd, yyyy h:mm tt"))
                .AddItem("Last Price", Formatter.FormatNumber(m_oData.Price, 2, False))
                ' The text and the color both come from Price against PrevCls: the text through
                ' Formatter, and the color through Calculator.GetGrowth passed to
                ' ColorTranslatorEx.
                .AddItem("Change", Formatter.GetGrowthStr(m_oData.Price, m_oData.PrevCls), ColorTranslatorEx.FromNumericValue(Calculator.GetGrowth(m_oData.Price, m_oData.PrevCls)))
                .AddItem("Prev Close", Formatter.FormatNumber(m_oData.PrevCls, 2, False))
                .AddItem("Open", Formatter.FormatNumber(m_oData.Open, 2, False))
                .AddItem("Low", Formatter.FormatNumber(m_oData.Low, 2, False))
                .AddItem("High", Formatter.FormatNumber(m_oData.High, 2, False))
                .AddItem("Volume", Formatter.FormatNumber(m_oData.Volume, 0, False))
                .AddItem("Avg Volume", Formatter.FormatNumber(m_oData.AvgVol, 0, False))
                .AddItem("Trend", Formatter.GetTrend(m_oData.TrendRating), ColorTranslatorEx.FromRatingValue(m_oData.TrendRating))
            End With
        End If
    End Sub
#End Region


End Class
