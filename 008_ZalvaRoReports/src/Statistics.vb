''' <summary>Statistics control.</summary>
Public Class Statistics
    Private m_sSymbol As String = ZalvaRo.Objects.Converter.GetNullValueByType(GetType(String))
    Private m_sCompany As String = ZalvaRo.Objects.Converter.GetNullValueByType(GetType(String))

    ''' <summary>Symbol.</summary>
    Public Property Symbol() As String
        Get
            Return m_sSymbol
        End Get
        Set(ByVal Value As String)
            m_sSymbol = Value
        End Set
    End Property

    ''' <summary>Company name.</summary>
    Public Property Company() As String
        Get
            Return m_sCompany
        End Get
        Set(ByVal Value As String)
            ' Setting the name does not refresh the panel; call UpdateData afterwards.
            m_sCompany = Value
        End Set
    End Property

    ''' <summary>New instance initialization.</summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ListCtrl.ColumnHeadersVisible = False
        ListCtrl.RowHeadersVisible = False
        ListCtrl.Selectable = False
        ListCtrl.AddColumn("Name", ZalvaRo.Controls.ReportList.ColumnType.Label, GetType(String), 50, True, Nothing)
        ListCtrl.AddColumn("Value", ZalvaRo.Controls.ReportList.ColumnType.Label, GetType(String), 50, True, Nothing)
    End Sub 'New

    ''' <summary>Fills header, growth section with data.</summary>
    Public Sub UpdateData()
        ' Nothing is refreshed while the company name is null, so a symbol set on its own never
        ' reaches the header. The header's title and subtitle are assigned before its UpdateData
        ' call so that it shows the current values.
        If False = ZalvaRo.Objects.Validator.IsNull(m_sCompany) Then
            Header.SubTitle = m_sSymbol
            Header.Title = m_sCompany
            Header.UpdateData()
            Growth.UpdateData()
        End If
    End Sub 'UpdateData
End Class 'Statistics
