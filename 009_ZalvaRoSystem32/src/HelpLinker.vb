#Region " Imports "

Imports System.Windows.Forms

#End Region

''' -----------------------------------------------------------------------------
''' Class	 : HelpLinker
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' The HelpLinker class provides properties and functions to help link programs to their help files.
''' </summary>
''' -----------------------------------------------------------------------------
Public Class HelpLinker

#Region " Variables "
    Private oHelpProvider As HelpProvider
    Private m_sFilePath As String
    Private m_oDisplayType As DisplayType
#End Region

#Region " Constructor "
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Creates a new HelpLinker object.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub New()
        oHelpProvider = New HelpProvider
        m_sFilePath = String.Empty
        m_oDisplayType = DisplayType.Contents
    End Sub
#End Region

#Region " Properties "
    ''' <summary>
    ''' Gets or sets the HelpLinker's Filepath property.
    ''' </summary>
    ''' <value>The new value for the FilePath property.</value>
    Public Property FilePath() As String
        Get
            Return (m_sFilePath)
        End Get
        Set(ByVal value As String)
            m_sFilePath = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the HelpLinker's Display property.
    ''' </summary>
    ''' <value>The new value for the Display property.</value>
    Public Property Display() As DisplayType
        Get
            Return (m_oDisplayType)
        End Get
        Set(ByVal value As DisplayType)
            m_oDisplayType = value
        End Set
    End Property

#End Region

#Region " Public Methods "
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This method loads the formatted Filepath.
    ''' </summary>
    ''' <remarks>This method must be called after the FilePath property is set.</remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub Load()
        Try
            ' Set help provider namespace (path to details).
            oHelpProvider.HelpNamespace = Me.m_sFilePath
            If (m_oDisplayType = DisplayType.Contents) Then
                ' Open help in content mode.
                Help.ShowHelp(Nothing, oHelpProvider.HelpNamespace, HelpNavigator.TableOfContents)
            ElseIf (m_oDisplayType = DisplayType.Index) Then
                ' Open help in index mode.
                Help.ShowHelp(Nothing, oHelpProvider.HelpNamespace, HelpNavigator.Index)
            ElseIf (m_oDisplayType = DisplayType.Search) Then
                ' Open help in find mode.
                Help.ShowHelp(Nothing, oHelpProvider.HelpNamespace, HelpNavigator.Find, "")
            End If
        Catch e As Exception
            ' Ignore errors.
        End Try
    End Sub

#End Region

#Region " Enumerators "
    Public Enum DisplayType
        Contents = 1
        Index
        Search
    End Enum
#End Region

End Class
