Imports System.Reflection

''' <summary>
''' What the running program is (company, title, name and version, read from the entry
''' assembly's attributes) and what the licence service last said of it (access key and level,
''' user, latest release and expiry).
''' </summary>
Public Class AppConfig

#Region "Private Vars"
    Private m_oAssembly As Assembly = GetProgram()
    Private m_sID As String = Nothing
#End Region

#Region "Program"
    Public ReadOnly Property Company() As String
        Get
            Return GetAttribute(Of AssemblyCompanyAttribute)(Function(a) a.Company)
        End Get
    End Property

    ''' <summary>
    ''' The assembly title, or the product name where the title is missing.
    ''' </summary>
    Public ReadOnly Property Title() As String
        Get
            Dim sTitle As String = GetAttribute(Of AssemblyTitleAttribute)(Function(a) a.Title)
            If String.IsNullOrEmpty(sTitle) Then sTitle = GetAttribute(Of AssemblyProductAttribute)(Function(a) a.Product)
            Return sTitle
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return m_oAssembly.GetName().Name
        End Get
    End Property

    ''' <summary>
    ''' The application ID that the licence service knows the program by; the name until one is set.
    ''' </summary>
    Public Property ID() As String
        Get
            Return If(m_sID, Name)
        End Get
        Set(ByVal value As String)
            m_sID = value
        End Set
    End Property

    ''' <summary>
    ''' Major.Minor.Build of the assembly version; Build is its revision.
    ''' </summary>
    Public ReadOnly Property Version() As String
        Get
            Return m_oAssembly.GetName().Version.ToString(3)
        End Get
    End Property

    Public ReadOnly Property Build() As String
        Get
            Return m_oAssembly.GetName().Version.Revision.ToString
        End Get
    End Property

    Public ReadOnly Property Copyright() As String
        Get
            Return GetAttribute(Of AssemblyCopyrightAttribute)(Function(a) a.Copyright)
        End Get
    End Property

    ''' <summary>
    ''' A program is valid when its assembly names its company and title, which make its folders
    ''' and registry key.
    ''' </summary>
    Public ReadOnly Property IsAppValid() As Boolean
        Get
            Return Not String.IsNullOrEmpty(Company) AndAlso Not String.IsNullOrEmpty(Title)
        End Get
    End Property
#End Region

#Region "Authorization"
    Public Property AccessKey() As String = String.Empty
    Public Property AccessLevel() As Integer = 0
    Public Property User() As String = String.Empty
    Public Property LatestVersion() As String = String.Empty
    Public Property ReleaseDate() As Date = Date.MinValue
    Public Property ReleaseInfo() As String = String.Empty
    Public Property ReleasePath() As String = String.Empty
    Public Property ExpDate() As Date = Date.MinValue

    ''' <summary>
    ''' Days left until ExpDate; 0 or less once it has passed.
    ''' </summary>
    Public ReadOnly Property ExpDays() As Integer
        Get
            Return (ExpDate.Date - Date.Today).Days
        End Get
    End Property

    ''' <summary>
    ''' A trial key is one that the service gives an expiry date.
    ''' </summary>
    Public ReadOnly Property IsTrial() As Boolean
        Get
            Return ExpDate > Date.MinValue
        End Get
    End Property

    ''' <summary>
    ''' True unless the service named a later version than this one.
    ''' </summary>
    Public ReadOnly Property IsLatestVersion() As Boolean
        Get
            Dim oLatest As System.Version = Nothing
            If String.IsNullOrEmpty(LatestVersion) OrElse Not System.Version.TryParse(LatestVersion, oLatest) Then Return True
            Return m_oAssembly.GetName().Version >= oLatest
        End Get
    End Property
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' The entry assembly; where a host runs the program in a domain of its own (as a test runner
    ''' does) there is none, and the program is the assembly that the domain is named after.
    ''' </summary>
    Private Shared Function GetProgram() As Assembly
        If Not IsNothing(Assembly.GetEntryAssembly()) Then Return Assembly.GetEntryAssembly()
        Try
            Return Assembly.Load(AppDomain.CurrentDomain.FriendlyName)
        Catch ex As Exception
            Return Assembly.GetExecutingAssembly()
        End Try
    End Function

    Private Function GetAttribute(Of T As Attribute)(ByVal oValue As Func(Of T, String)) As String
        Dim oAttribute As T = CType(Attribute.GetCustomAttribute(m_oAssembly, GetType(T)), T)
        Return If(IsNothing(oAttribute), String.Empty, oValue(oAttribute))
    End Function
#End Region

End Class
