' Shows a quote panel whose constructor makes ListCtrl a headerless, non-selectable two-column
' name/value list with bold names and WhiteSmoke alternate rows. UpdateData copies Company into
' the header title and Symbol into its subtitle, but only when Validator.IsNull reports Company as
' set. Otherwise the header keeps its previous text.
Imports System.ComponentModel

Imports ZalvaRo.Controls
Imports ZalvaRo.Objects

Public Class Quote

#Region " Properties "

  Private m_sSymbol As String = String.Empty
  Public Property Symbol() As String
    Get
      Return m_sSymbol
    End Get
    Set(ByVal Value As String)
      m_sSymbol = Value
    End Set
  End Property

  Private m_sCompany As String = String.Empty
  Public Property Company() As String
    Get
      Return m_sCompany
    End Get
    Set(ByVal Value As String)
      m_sCompany = Value
    End Set
  End Property

#End Region

#Region " Constructor "

  Public Sub New()
    MyBase.New()

    '/// Required by the Windows Form Designer
    InitializeComponent()

    ListCtrl.AlternateColor = Color.WhiteSmoke

    ListCtrl.ColumnHeadersVisible = False
    ListCtrl.RowHeadersVisible = False
    ListCtrl.Selectable = False

    ListCtrl.AddColumn("Name", ReportList.ColumnType.Label, GetType(String), 50, True, _
      New ReportList.CellStyle(FontStyle.Bold))
    ListCtrl.AddColumn("Value", ReportList.ColumnType.Label, GetType(String), 50, True, _
      Nothing)

  End Sub

#End Region


  Public Sub UpdateData()
    If Not Validator.IsNull(m_sCompany) Then
      Me.Header.SubTitle = m_sSymbol
      Me.Header.Title = m_sCompany
      Me.Header.UpdateData()
    End If

  End Sub

End Class
