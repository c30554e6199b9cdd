' Shows a company profile panel. The constructor sets ListCtrl up as a headerless, non-selectable
' list of two equal Label columns, with the names in bold. Callers set Symbol, Company, Info and
' Website and then call UpdateData. UpdateData puts the company and symbol into the header and
' renders Info as RTF in InfoCtrl. Links clicked in that text are opened through FileLinker.
Imports System.ComponentModel

Imports ZalvaRo.Controls
Imports ZalvaRo.Objects

Imports ZalvaRo.System32

Public Class Profile

#Region " Constructors "

  Public Sub New()
    MyBase.New()

    '/// Required by the Windows Form Designer
    InitializeComponent()

    ListCtrl.ColumnHeadersVisible = False
    ListCtrl.RowHeadersVisible = False
    ListCtrl.Selectable = False

    ListCtrl.AddColumn("Name", ReportList.ColumnType.Label, GetType(String), 50, True, _
      New ReportList.CellStyle(FontStyle.Bold))
    ListCtrl.AddColumn("Value", ReportList.ColumnType.Label, GetType(String), 50, True, _
      Nothing)
  End Sub

#End Region

#Region " Properties "

  ''' <summary>
  ''' Each field starts at Converter's null value for String, and UpdateData tests the fields with
  ''' Validator.IsNull.
  ''' </summary>
  Private m_sSymbol As String = CStr(Converter.GetNullValueByType(GetType(String)))
  Public Property Symbol() As String
    Get
      Return m_sSymbol
    End Get
    Set(ByVal Value As String)
      m_sSymbol = Value
    End Set
  End Property

  Private m_sCompany As String = CStr(Converter.GetNullValueByType(GetType(String)))
  Public Property Company() As String
    Get
      Return m_sCompany
    End Get
    Set(ByVal Value As String)
      m_sCompany = Value
    End Set
  End Property

  Private m_sInfo As String = CStr(Converter.GetNullValueByType(GetType(String)))
  Public Property Info() As String
    Get
      Return m_sInfo
    End Get
    Set(ByVal Value As String)
      m_sInfo = Value
    End Set
  End Property

  Private m_sWebsite As String = CStr(Converter.GetNullValueByType(GetType(String)))
  Public Property Website() As String
    Get
      Return m_sWebsite
    End Get
    Set(ByVal Value As String)
      m_sWebsite = Value
    End Set
  End Property

#End Region

  Public Sub UpdateData()
    ' With no company set, nothing is updated, so the header and the info box keep whatever they
    ' showed before.
    If Not Validator.IsNull(m_sCompany) Then
      Me.Header.SubTitle = m_sSymbol
      Me.Header.Title = m_sCompany
      Me.Header.UpdateData()

			' Missing or empty info is replaced by a placeholder. Otherwise the website, if set,
			' is appended after two RTF paragraph breaks. The text is then wrapped in an RTF
			' header, with each '?' turned into an apostrophe.
			If Validator.IsNull(m_sInfo) OrElse String.IsNullOrEmpty(m_sInfo) Then
				m_sInfo = "No Information Available"
			Else
        ' /// Add website to info
        If Not Validator.IsNull(m_sWebsite) Then m_sInfo &= " \par\par Website: " & m_sWebsite
			End If

      ' /// Show information
			Me.InfoCtrl.Rtf = "{\rtf1\ansi " & m_sInfo.Replace("?", "'") & " \par\par }"

    End If

  End Sub

  Private Sub InfoCtrl_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles InfoCtrl.LinkClicked
    Dim sLink As String = e.LinkText

    If Not String.IsNullOrEmpty(sLink) AndAlso sLink.Length > 4 Then
      If sLink.Substring(0, 4).ToLower <> "http" Then
        sLink = "http://" & sLink
      End If

      FileLinker.Load(sLink, "", ProcessWindowStyle.Normal)
    End If

  End Sub

End Class
