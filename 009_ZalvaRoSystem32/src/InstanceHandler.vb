#Region " Imports "

Imports System.Threading

#End Region

''' -----------------------------------------------------------------------------
''' Class   : InstanceHandler
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' The InstanceHandler class provides tools for instance related characteristics.
''' </summary>
''' -----------------------------------------------------------------------------
Public Class InstanceHandler

#Region " Variables "
    Private m_sTitle As String
    Private m_bIsUnique As Boolean = True
    Private Shared m_mnInstance As Mutex
#End Region

#Region " Properties "
    ''' <summary>
    ''' Gets or sets the InstanceHandler's Title property.
    ''' </summary>
    ''' <value>The new value for the Title property.</value>
    Public Property Title() As String
        Get
            Return (m_sTitle)
        End Get
        Set(ByVal value As String)
            m_sTitle = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the InstanceHandler's IsUnique property.
    ''' </summary>
    ''' <value>The new value for the IsUnique property.</value>
    Public Property IsUnique() As Boolean
        Get
            Return (m_bIsUnique)
        End Get
        Set(ByVal value As Boolean)
            m_bIsUnique = value
        End Set
    End Property

    ''' <summary>
    ''' Gets the InstanceHandler's Name property.
    ''' </summary>
    ''' <value>The value of Name property based from Title property stripped of spaces.</value>
    Public ReadOnly Property Name() As String
        Get
            Return (m_sTitle.Replace(" ", "").Trim())
        End Get
    End Property
#End Region

#Region " Public Methods "
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This method handles whether a program is run only once.
    ''' </summary>
    ''' <returns>True if the program is run only once, otherwise runs multiple instances</returns>
    ''' <remarks>Make sure to set the Title property to the name of the program.</remarks>
    ''' -----------------------------------------------------------------------------
    Public Function Run() As Boolean
        Dim bMayRun As Boolean = True

        If (m_bIsUnique = True) Then
            Dim bIsTrue As Boolean
            ' Create a new mutex.  The bIsTrue variable will be false if
            ' an existing instance of the process is already started, whether
            ' the instance is in this same user's session, or in a different
            ' session.
            m_mnInstance = New Mutex(True, Name, bIsTrue)
            If (bIsTrue = False) Then
                ' Application is already running.
                Messenger.ShowMessageEx(m_sTitle & " is already running!", _
                                        m_sTitle, _
                                        Messenger.MessageType.Information, _
                                        Messenger.ButtonType.Ok)
                bMayRun = False
            End If
        End If

        Return (bMayRun)
    End Function
#End Region

End Class
