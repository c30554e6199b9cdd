Imports System.Drawing.Image
Imports System.Threading
Imports ZalvaRo.Controls
Imports ZalvaRo.Connect
Imports ZalvaRo.Connect.Server
Imports ZalvaRo.Objects
Imports ZalvaRo.System32

''' <summary>
''' Runs the startup and shutdown sequence of a WinForms application around one main form. New hides
''' the form, reads the command-line parameters, opens the per-application registry area and creates
''' the data folders. Startup shows the splash screen and authorizes the stored access key with the
''' server. Run shows the form with its saved layout. Close saves the layout and ends the process.
''' The class also connects toolbar and menu events to help, update, activation and server-redirect
''' actions.
''' </summary>
Public Class AppHandler

#Region "Private Vars"
    ''' <summary>
    ''' Shared configuration. Authorize and DoActivate copy the server's response into it, and every
    ''' dialog and the Authorized event receive this same instance.
    ''' </summary>
    Private oAppConfig As AppConfig = New AppConfig
    ''' <summary>
    ''' Created with empty arguments. The constructor sets RootDir and CurrentApp and loads it only
    ''' when the configuration is valid, and Open looks programs up through it.
    ''' </summary>
    Private oAppLoader As AppLoader = New AppLoader("", "")
    ''' <summary>
    ''' Authorize replaces this with a new Server on every call, so the redirect handlers use the
    ''' instance from the most recent authorization.
    ''' </summary>
    Private oServer As Server = New Server
    Private oRegistry As RegistryHandler = New RegistryHandler
    Private oMenuBar As MenuBar = New MenuBar
    Private oToolBar As ToolBarComponent = New ToolBarComponent
    ''' <summary>
    ''' The thread that runs DoSplash. Startup creates it, and Run aborts it and clears it once the
    ''' splash is finished.
    ''' </summary>
    Private oThread As System.Threading.Thread = Nothing
    ''' <summary>
    ''' Holds the wait dialog started in OnProgramLink until OnProgramWaitComplete closes it. A
    ''' second program link replaces the reference.
    ''' </summary>
    Private oThreadHandler As ThreadHandler
    ''' <summary>
    ''' Command-line arguments after conversion by Program.GetParameter, without the first entry.
    ''' The caller can replace the list through Parameters.
    ''' </summary>
    Private oParameters As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Nothing means no splash exists, and every splash helper checks for that before calling into
    ''' the dialog.
    ''' </summary>
    Private oSplashDlg As SplashDlg = Nothing
    Private oOptionsDlg As OptionsDialog = New OptionsDialog("")

    ''' <summary>
    ''' Registry subkeys. oRegistry keeps one current SubDir, so each read or write first selects
    ''' Settings or WinPos.
    ''' </summary>
    Private Const m_sRegSettings As String = "Settings"
    Private Const m_sRegWinPos As String = "WinPos"

    ''' <summary>
    ''' Folder names and extensions under AppFolder inside the application data directory, used by
    ''' CreateFolders and the Get...FilePath functions.
    ''' </summary>
    Private Const m_sSettingsFolder As String = "Settings"
    Private Const m_sSettingsFileExtension As String = "tsf"
    Private Const m_sDataFolder As String = "Data"
    Private Const m_sDataFileExtension As String = "tdf"
    Private Const m_sUpdatesFolder As String = "Updates"

    Private m_oForm As System.Windows.Forms.Form = Nothing
    Private m_iSplashImage As System.Drawing.Bitmap = Nothing
    ''' <summary>
    ''' Read from the registry in New. DoRegister and DoActivate replace it with the code the user
    ''' entered.
    ''' </summary>
    Private m_sAccessKey As String

    Private m_bShowSplash As Boolean = True
    Private m_bShowWelcome As Boolean = True
    Private m_bCheckForUpdate As Boolean = True
    Private m_bCheckForAuthorization As Boolean = True
    Private m_bShowRegistration As Boolean = False
    ''' <summary>
    ''' Seconds that Run waits before dismissing the splash. A value of zero or less means no wait.
    ''' </summary>
    Private m_nTimeout As Integer = 0
    ''' <summary>
    ''' Used by LoadWindowState only while the registry has no Initialized flag, that is, before the
    ''' first save of normal-state bounds.
    ''' </summary>
    Private m_wsDefault As System.Windows.Forms.FormWindowState = System.Windows.Forms.FormWindowState.Normal
    Private m_clrWelcomeBG As System.Drawing.Color = System.Drawing.Color.DarkGray
    Private m_clrWelcomeTxt As System.Drawing.Color = System.Drawing.Color.White

    ''' <summary>
    ''' Status flags. Authorize, DoRegister, DoActivate and DoTrial set IsAuthorized and IsOffline,
    ''' and Run sets IsRunning to True at its end.
    ''' </summary>
    Private m_bIsAuthorized As Boolean = False
    Private m_bIsOffline As Boolean = False
    Private m_bIsClosed As Boolean = False
    Private m_bIsRunning As Boolean = False
#End Region

#Region "Public Vars"
    ''' <summary>
    ''' Signature of the Authorized event. It receives the configuration after the server response
    ''' or the activation dialog has filled it in.
    ''' </summary>
    Public Delegate Sub AuthorizedEventHandler(ByVal oAppConfig As AppConfig)
#End Region

#Region "Public Properties"
    Public Event Authorized As AuthorizedEventHandler
    ''' <summary>
    ''' Path built by a FileHandler with its default root, the folder "\" and no file name. ShowHelp
    ''' uses it as the base for help files.
    ''' </summary>
    Public ReadOnly Property AppPath()
        Get
            Dim oFile As FileHandler = New FileHandler
            Return oFile.GetFilePath("\", "", "")
        End Get
    End Property

    ''' <summary>
    ''' Same as AppPath, but rooted at the application data directory. DoUpdate uses it for the
    ''' download target.
    ''' </summary>
    Public ReadOnly Property AppDataPath()
        Get
            Dim oFile As FileHandler = New FileHandler
            oFile.RootDir = oFile.GetAppDataDirectory
            Return oFile.GetFilePath("\", "", "")
        End Get
    End Property

    ''' <summary>
    ''' Relative folder Company\Title. For example, Company "X" and Title "Y" give "X\Y", and the
    ''' settings, data and updates folders below are built on it.
    ''' </summary>
    Public ReadOnly Property AppFolder() As String
        Get
            Return oAppConfig.Company & "\" & oAppConfig.Title
        End Get
    End Property

    ''' <summary>
    ''' Relative folder named only by Title. ShowLicense and ShowHelp look up their resource files
    ''' inside it.
    ''' </summary>
    Public ReadOnly Property AppResourceFolder() As String
        Get
            Return oAppConfig.Title
        End Get
    End Property

    ''' <summary>
    ''' Relative settings folder. With the example above it is "X\Y\Settings".
    ''' </summary>
    Public ReadOnly Property AppSettingsFolder() As String
        Get
            Return AppFolder() & "\" & m_sSettingsFolder
        End Get
    End Property

    Public ReadOnly Property AppSettingsFileExtension() As String
        Get
            Return m_sSettingsFileExtension
        End Get
    End Property

    Public ReadOnly Property AppDataFolder() As String
        Get
            Return AppFolder() & "\" & m_sDataFolder
        End Get
    End Property

    Public ReadOnly Property AppDataFileExtension() As String
        Get
            Return m_sDataFileExtension
        End Get
    End Property

    ''' <summary>
    ''' Relative folder where DoUpdate places the downloaded installer.
    ''' </summary>
    Public ReadOnly Property AppUpdatesFolder() As String
        Get
            Return AppFolder() & "\" & m_sUpdatesFolder
        End Get
    End Property

    ''' <summary>
    ''' Setting this does not update oServer. Authorize reads the field on its next call.
    ''' </summary>
    Public Property AccessKey() As String
        Get
            Return m_sAccessKey
        End Get
        Set(ByVal value As String)
            m_sAccessKey = value
        End Set
    End Property

    Public Property SplashImage() As System.Drawing.Bitmap
        Get
            Return m_iSplashImage
        End Get
        Set(ByVal value As System.Drawing.Bitmap)
            m_iSplashImage = value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before Startup, which decides from it whether to start the splash thread.
    ''' </summary>
    Public Property ShowSplash() As Boolean
        Get
            Return m_bShowSplash
        End Get
        Set(ByVal value As Boolean)
            m_bShowSplash = value
        End Set
    End Property

    Public Property ShowWelcome() As Boolean
        Get
            Return m_bShowWelcome
        End Get
        Set(ByVal value As Boolean)
            m_bShowWelcome = value
        End Set
    End Property

    Public Property CheckForUpdate() As Boolean
        Get
            Return m_bCheckForUpdate
        End Get
        Set(ByVal value As Boolean)
            m_bCheckForUpdate = value
        End Set
    End Property

    ''' <summary>
    ''' When False, Startup treats the app as authorized without contacting the server, which also
    ''' skips the version check.
    ''' </summary>
    Public Property CheckForAuthorization() As Boolean
        Get
            Return m_bCheckForAuthorization
        End Get
        Set(ByVal value As Boolean)
            m_bCheckForAuthorization = value
        End Set
    End Property

    Public Property ShowRegistration() As Boolean
        Get
            Return m_bShowRegistration
        End Get
        Set(ByVal value As Boolean)
            m_bShowRegistration = value
        End Set
    End Property

    ''' <summary>
    ''' Timeout in seconds. Run multiplies it by 1000 before sleeping.
    ''' </summary>
    Public Property Timeout() As Integer
        Get
            Return m_nTimeout
        End Get
        Set(ByVal value As Integer)
            m_nTimeout = value
        End Set
    End Property

    ''' <summary>
    ''' Window state applied on first start, before any layout has been saved.
    ''' </summary>
    Public Property DefaultWindowState() As System.Windows.Forms.FormWindowState
        Get
            Return m_wsDefault
        End Get
        Set(ByVal value As System.Windows.Forms.FormWindowState)
            m_wsDefault = value
        End Set
    End Property

    Public Property WelcomeBGColor() As System.Drawing.Color
        Get
            Return m_clrWelcomeBG
        End Get
        Set(ByVal value As System.Drawing.Color)
            m_clrWelcomeBG = value
        End Set
    End Property

    Public Property WelcomeTxtColor() As System.Drawing.Color
        Get
            Return m_clrWelcomeTxt
        End Get
        Set(ByVal value As System.Drawing.Color)
            m_clrWelcomeTxt = value
        End Set
    End Property

    Public Property IsAuthorized() As Boolean
        Get
            Return m_bIsAuthorized
        End Get
        Set(ByVal value As Boolean)
            m_bIsAuthorized = value
        End Set
    End Property

    Public Property IsOffline() As Boolean
        Get
            Return m_bIsOffline
        End Get
        Set(ByVal value As Boolean)
            m_bIsOffline = value
        End Set
    End Property

    Public Property IsClosed() As Boolean
        Get
            Return m_bIsClosed
        End Get
        Set(ByVal value As Boolean)
            m_bIsClosed = value
        End Set
    End Property

    Public Property IsRunning() As Boolean
        Get
            Return m_bIsRunning
        End Get
        Set(ByVal value As Boolean)
            m_bIsRunning = value
        End Set
    End Property

    Public ReadOnly Property Settings() As AppConfig
        Get
            Return oAppConfig
        End Get
    End Property

    Public ReadOnly Property Registry() As RegistryHandler
        Get
            Return oRegistry
        End Get
    End Property

    Public ReadOnly Property Options() As OptionsDialog
        Get
            Return oOptionsDlg
        End Get
    End Property

    Public Property Server() As Server
        Get
            Return oServer
        End Get
        Set(ByVal value As Server)
            oServer = value
        End Set
    End Property

    Public Property Parameters() As List(Of String)
        Get
            Return oParameters
        End Get
        Set(ByVal value As List(Of String))
            oParameters = value
        End Set
    End Property
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' The caller passes its main form, which is hidden at once. It stays invisible until Run calls
    ''' ShowForm.
    ''' </summary>
    Public Sub New(ByRef oForm As System.Windows.Forms.Form, Optional ByVal sID As String = "")
        MyBase.New()
        m_oForm = oForm

        HideForm()

        'GET PARAMETERS PASSED
        oParameters.Clear()
        ' Every argument is converted through Program.GetParameter before it is stored.
        For Each sParam As String In Environment.GetCommandLineArgs
            oParameters.Add(Program.GetParameter(sParam))
        Next
        ' The first command-line entry is the executable itself, so only the real arguments
        ' remain. For example, three entries become two.
        If oParameters.Count > 0 Then oParameters.RemoveAt(0)

        ' When the configuration is not valid, no folders are created and the registry handler is
        ' never opened. Later IsOpen checks then take their fallback branches, for example
        ' maximizing the form.
        If oAppConfig.IsAppValid Then
            'SET APP ID
            If Not String.IsNullOrEmpty(sID) Then oAppConfig.ID = sID

            'SET REGISTRY
            oRegistry = New RegistryHandler
            ' The registry location is derived from company, name and title, so these must be set
            ' before Open.
            oRegistry.Company = oAppConfig.Company
            oRegistry.AppName = oAppConfig.Name
            oRegistry.AppTitle = oAppConfig.Title
            ' Open must run before GetAccessKey, which reads from the registry.
            oRegistry.Open()

            'LOAD ACCESS KEY
            m_sAccessKey = GetAccessKey()

            'SET ACCESS KEY
            oServer.AccessKey = m_sAccessKey

            'LOAD FOLDERS
            CreateFolders()

            'LOAD LIST OF PROGRAMS
            oAppLoader.RootDir = AppPath()
            oAppLoader.CurrentApp = oAppConfig.Name
            ' Loads the program list used by Open, with the current application identified by
            ' name.
            oAppLoader.Load()

            'LOAD OPTIONS DIALOG FILE PATH
            oOptionsDlg.FilePath = GetSettingsFilePath("Default")
        End If
    End Sub

    ''' <summary>
    ''' Call after New and before Run. The splash runs on its own STA thread with its own message
    ''' loop, so it keeps painting while this thread blocks in server calls and dialogs.
    ''' </summary>
    Public Sub Startup()
        m_bIsRunning = False
        If m_bShowSplash AndAlso IsNothing(oSplashDlg) Then
            oSplashDlg = New SplashDlg
            oThread = New Thread(AddressOf DoSplash)
            oThread.IsBackground = True
            oThread.SetApartmentState(ApartmentState.STA)
            oThread.Start()

            'WAIT UNTIL THE SPLASH THREAD OWNS THE DIALOG'S HANDLE, SO THAT THE CALLS BELOW ARE INVOKED ON THAT THREAD
            Do While oThread.IsAlive AndAlso Not oSplashDlg.InvokeRequired
                ' Polls every 10 ms. The loop also ends if the splash thread has already exited.
                Thread.Sleep(10)
            Loop
        End If

        'CHECK AUTHORIZATION
        If Not m_bCheckForAuthorization Then m_bIsAuthorized = True
        If Not m_bIsAuthorized Then
            ' On success, the version check follows. On failure, startup continues only in offline
            ' mode; otherwise Close ends the process.
            If Authorize() Then
                'CHECK FOR AVAILABLE UPDATE
                If Not IsNothing(oAppConfig) AndAlso m_bCheckForUpdate Then
                    'VERSION CHECK
                    If Not oAppConfig.IsLatestVersion Then
                        ' The splash is hidden so it does not cover the question. It is shown
                        ' again only when the user declines the update.
                        HideSplashDialog()
                        Dim oResults As DialogResult = Messenger.ShowMessage("A new version of " & oAppConfig.Title & " is currently available. Would you like to update now?", Messenger.MessageType.Question, Messenger.ButtonType.YesNo)
                        If oResults = Windows.Forms.DialogResult.Yes Then
                            ' DoUpdate ends the process when the download dialog returns OK.
                            DoUpdate()
                        Else
                            ShowSplashDialog()
                        End If
                    End If
                End If
            ElseIf Not m_bIsOffline Then
                Close()
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Call after Startup, once the caller's own loading is done. SetStartupStatus can report
    ''' progress on the splash until then.
    ''' </summary>
    Public Sub Run()
        'KILL SPLASH DIALOG
        If Not IsNothing(oSplashDlg) Then
            ' The splash stays visible for the configured extra seconds before it is closed.
            If m_nTimeout > 0 Then System.Threading.Thread.Sleep(m_nTimeout * 1000)
            oSplashDlg.Finish()
            oThread.Abort()
            oThread = Nothing
            oSplashDlg = Nothing
        End If

        'SHOW FORM
        ShowForm()
        ' A form with no caption gets the application title.
        If String.IsNullOrEmpty(m_oForm.Text) Then m_oForm.Text = oAppConfig.Title

        'SHOW WELCOME
        oRegistry.SubDir = m_sRegSettings
        If oRegistry.IsOpen Then
            If m_bShowWelcome Then
                ' The welcome screen appears only when the ShowWelcome property and the registry
                ' flag are both True. A missing value defaults to True, so a first run shows it.
                If oRegistry.GetValue("ShowWelcome", True, RegistryHandler.ValueType.Boolean) = True Then
                    DoWelcome()
                End If
            End If

            ' DoUpdate sets this flag before exiting, so the release notes appear on the first run
            ' after an update. DoRelease then clears it.
            If oRegistry.GetValue("ShowRelease", False, RegistryHandler.ValueType.Boolean) = True Then
                DoRelease()
            End If
        End If

        m_oForm.Refresh()
        ' IsRunning is set only here, after the form is visible and refreshed.
        m_bIsRunning = True
    End Sub

    ''' <summary>
    ''' Has no effect when there is no splash, for example when ShowSplash is False or after Run.
    ''' </summary>
    Public Sub SetStartupStatus(ByVal sStatus As String)
        If Not IsNothing(oSplashDlg) Then oSplashDlg.SetStatus(sStatus)
    End Sub

#Region "Startup"
    ''' <summary>
    ''' Runs on the splash thread. Application.Run blocks in that thread's message loop until the
    ''' splash form closes.
    ''' </summary>
    Private Sub DoSplash()
        If IsNothing(oSplashDlg) Then oSplashDlg = New SplashDlg
        If Not IsNothing(m_iSplashImage) Then oSplashDlg.BackgroundImage = m_iSplashImage
        oSplashDlg.Version = oAppConfig.Version
        oSplashDlg.Copyright = oAppConfig.Copyright
        oSplashDlg.Start()
        System.Windows.Forms.Application.Run(oSplashDlg)
    End Sub

    ''' <summary>
    ''' Shown modally over the main form. The registry stores the inverse of the dialog's no-show
    ''' choice.
    ''' </summary>
    Private Sub DoWelcome()
        Dim oWelcomeDlg As WelcomeDlg = New WelcomeDlg
        oWelcomeDlg.BGColor = m_clrWelcomeBG
        oWelcomeDlg.TxtColor = m_clrWelcomeTxt
        oWelcomeDlg.AppConfig = oAppConfig
        Dim oResults As System.Windows.Forms.DialogResult = oWelcomeDlg.ShowDialog()

        'SAVE NO-SHOW IF SPECIFIED
        oRegistry.SubDir = m_sRegSettings
        If oRegistry.IsOpen Then oRegistry.SetValue("ShowWelcome", Not oWelcomeDlg.IsNoShow, RegistryHandler.ValueType.Default)

        'SHOW HELP IF SPECIFIED
        If oResults = System.Windows.Forms.DialogResult.OK Then
            ' An OK result from the welcome dialog opens the help contents.
            ShowHelp()
        End If
    End Sub

    Private Sub DoRelease()
        Dim oReleaseDlg As ReleaseDlg = New ReleaseDlg
        oReleaseDlg.AppConfig = oAppConfig
        Dim oResults As System.Windows.Forms.DialogResult = oReleaseDlg.ShowDialog()

        'SAVE NO-SHOW
        oRegistry.SubDir = m_sRegSettings
        ' The flag is cleared however the dialog was closed, so the notes appear once per update.
        If oRegistry.IsOpen Then oRegistry.SetValue("ShowRelease", False, RegistryHandler.ValueType.Default)
    End Sub

    Private Sub ShowSplashDialog()
        If Not IsNothing(oSplashDlg) Then
            oSplashDlg.ShowDlg()
        End If
    End Sub

    Private Sub HideSplashDialog()
        If Not IsNothing(oSplashDlg) Then
            oSplashDlg.HideDlg()
        End If
    End Sub
#End Region

#Region "Folders"
    ''' <summary>
    ''' The folders come from Company and Title, so this needs a loaded configuration and runs only
    ''' from the valid branch of New.
    ''' </summary>
    Private Sub CreateFolders()
        Dim oFile As FileHandler = New FileHandler
        oFile.RootDir = oFile.GetAppDataDirectory

        'APP SETTINGS FOLDER
        oFile.Folder = AppSettingsFolder()
        oFile.CreateFolder()

        'APP DATA FOLDER
        oFile.Folder = AppDataFolder()
        oFile.CreateFolder()

        'APP UPDATES FOLDER
        oFile.Folder = AppUpdatesFolder()
        oFile.CreateFolder()
    End Sub

    ''' <summary>
    ''' Combines the application data directory, the settings folder, the file name and the settings
    ''' extension. For example, the default name gives the Default settings file in X\Y\Settings.
    ''' </summary>
    Public Function GetSettingsFilePath(Optional ByVal sFileName As String = "Default") As String
        Dim oFile As FileHandler = New FileHandler
        oFile.RootDir = oFile.GetAppDataDirectory
        Return oFile.GetFilePath(AppSettingsFolder, sFileName, m_sSettingsFileExtension)
    End Function

    Public Function GetDataFilePath(Optional ByVal sFileName As String = "Default") As String
        Dim oFile As FileHandler = New FileHandler
        oFile.RootDir = oFile.GetAppDataDirectory
        Return oFile.GetFilePath(AppDataFolder, sFileName, m_sDataFileExtension)
    End Function

    Public Function GetUpdatesFilePath(Optional ByVal sFileName As String = "Default") As String
        Dim oFile As FileHandler = New FileHandler
        oFile.RootDir = oFile.GetAppDataDirectory
        ' The updates folder holds executables, so the extension here is a literal rather than a
        ' constant.
        Return oFile.GetFilePath(AppUpdatesFolder, sFileName, "exe")
    End Function

    ''' <summary>
    ''' The download is offered only when the server reported a newer version and a release path. In
    ''' every other case the user is told the latest version is installed.
    ''' </summary>
    Private Sub DoUpdate()
        If Not oAppConfig.IsLatestVersion AndAlso Not String.IsNullOrEmpty(oAppConfig.ReleasePath) Then
            Dim oUpdateDlg As UpdateDlg = New UpdateDlg
            oUpdateDlg.Version = oAppConfig.LatestVersion
            oUpdateDlg.ReleaseDate = oAppConfig.ReleaseDate
            ' Target path for the download: the application data path, the relative updates folder
            ' and the fixed name Update.exe.
            oUpdateDlg.LocalPath = AppDataPath() & AppUpdatesFolder() & "\Update.exe"
            oUpdateDlg.RemotePath = oAppConfig.ReleasePath
            Dim oResults As DialogResult = oUpdateDlg.ShowDialog
            If oResults = Windows.Forms.DialogResult.OK Then
                'SET SHOW RELEASE NOTES
                oRegistry.SubDir = m_sRegSettings
                ' Marks the release notes for the next Run. Close(True) then closes the form and
                ' ends the process so the installer can run.
                If oRegistry.IsOpen Then oRegistry.SetValue("ShowRelease", True, RegistryHandler.ValueType.Default)

                'CLOSE PROGRAM
                Close(True)
            End If
        Else
            Messenger.ShowMessage("You currently have the latest version of " & oAppConfig.Title & " installed!", Messenger.MessageType.Information, Messenger.ButtonType.OK)
        End If
    End Sub
#End Region

#Region "Authorization"
    ''' <summary>
    ''' Returns an empty string when the registry is not open or the AccessKey value is missing,
    ''' which sends Authorize to the first-run path.
    ''' </summary>
    Public Function GetAccessKey() As String
        Dim sKey As String = ""
        oRegistry.SubDir = m_sRegSettings
        If oRegistry.IsOpen Then sKey = oRegistry.GetValue("AccessKey", "", RegistryHandler.ValueType.String)
        Return sKey
    End Function

    ''' <summary>
    ''' Validates m_sAccessKey with a new Server and fills the configuration from the response. It
    ''' returns the final authorization state, showing trial, activation or first-run dialogs as
    ''' needed. bStayAlive keeps the process running when the user cancels an offline retry.
    ''' </summary>
    Public Function Authorize(Optional ByVal bStayAlive As Boolean = False) As Boolean
        m_bIsAuthorized = False
        oServer = New Server
        If Not String.IsNullOrEmpty(m_sAccessKey) Then
            'AUTHORIZE ACCESS KEY
            oServer.ApplicationID = oAppConfig.ID
            oServer.AccessKey = m_sAccessKey
            ' A Nothing response is treated as the server being unreachable.
            Dim oAuth As ServerAuthorizationResponse = oServer.Authorize(Nothing)

            'CHECK SERVER AUTHORIZATION
            If Not IsNothing(oAuth) Then
                oAppConfig.AccessKey = m_sAccessKey
                oAppConfig.AccessLevel = oAuth.AccessLevel
                oAppConfig.User = oAuth.User
                oAppConfig.LatestVersion = oAuth.Version
                oAppConfig.ReleaseDate = oAuth.ReleaseDate
                oAppConfig.ReleaseInfo = oAuth.ReleaseInfo
                oAppConfig.ReleasePath = oAuth.ReleasePath
                oAppConfig.ExpDate = oAuth.ExpDate
                ' The event is raised before validity is checked, so listeners also see the
                ' response for expired or trial keys.
                RaiseEvent Authorized(oAppConfig)

                If oAppConfig.IsTrial Then
                    'CHECK TRIAL STATUS
                    HideSplashDialog()
                    ' A trial configuration is decided by the trial dialog, not by the server's
                    ' validity flag.
                    m_bIsAuthorized = DoTrial()
                ElseIf oAuth.IsValid Then
                    'IS AUTHORIZED
                    m_bIsAuthorized = True
                Else
                    'AUTHORIZATION EXPIRED
                    HideSplashDialog()
                    ' Expired keys go to activation without the registration option.
                    m_bIsAuthorized = DoActivate(False)
                End If
            Else
                'SERVER OFFLINE
                HideSplashDialog()
                Dim oResults As DialogResult = Messenger.ShowMessage("Unable to connect to the server! Would you like to retry?", Messenger.MessageType.Question, Messenger.ButtonType.YesNoCancel)
                If oResults = Windows.Forms.DialogResult.Yes Then
                    ShowSplashDialog()
                    ' Each retry is a nested call with a new Server. That call handles the splash
                    ' itself, and its result becomes this call's result.
                    m_bIsAuthorized = Authorize()
                ElseIf oResults = Windows.Forms.DialogResult.No Then
                    ' "No" leaves the app unauthorized but offline, which Startup accepts and
                    ' continues.
                    m_bIsOffline = True
                    Return False
                Else
                    ' "Cancel" ends the process unless the caller asked to stay alive. Either way
                    ' the result is False.
                    If Not bStayAlive Then Close()
                    Return False
                End If
            End If
        Else
            'NO KEY EXISTS
            HideSplashDialog()
            ' No stored key leads to the first-run dialog, whose outcome decides authorization.
            m_bIsAuthorized = DoStartup()
        End If

        ' The splash is shown again only after success. On failure it stays hidden for the
        ' messages that follow.
        If m_bIsAuthorized Then ShowSplashDialog()
        Return m_bIsAuthorized
    End Function

    ''' <summary>
    ''' Maps the first-run dialog's result: Yes registers, OK opens the order page, Retry activates
    ''' an existing code, and anything else exits.
    ''' </summary>
    Private Function DoStartup() As Boolean
        DoStartup = False
        Dim oStartupDlg As StartupDlg = New StartupDlg
        oStartupDlg.BGColor = m_clrWelcomeBG
        oStartupDlg.TxtColor = m_clrWelcomeTxt
        oStartupDlg.AppConfig = oAppConfig
        Dim oResults As System.Windows.Forms.DialogResult = oStartupDlg.ShowDialog()
        If oResults = Windows.Forms.DialogResult.Yes Then
            DoStartup = DoRegister()
        ElseIf oResults = Windows.Forms.DialogResult.OK Then
            ' After the redirect this returns False, so Startup closes the program unless
            ' IsOffline is set.
            Connect.Server.Redirect( _
                Connect.Server.ServerRedirectionType.Order, _
                oAppConfig.ID, _
                oAppConfig.AccessKey _
            )
        ElseIf oResults = Windows.Forms.DialogResult.Retry Then
            DoStartup = DoActivate()
        Else
            Close(True)
        End If
    End Function

    ''' <summary>
    ''' Stores the entered code in oServer, the field and the registry, then calls Authorize again
    ''' so the server decides the result.
    ''' </summary>
    Private Function DoRegister() As Boolean
        DoRegister = False
        Dim oRegisterDlg As RegisterDlg = New RegisterDlg
        oRegisterDlg.AppConfig = oAppConfig
        Dim oResults As System.Windows.Forms.DialogResult = oRegisterDlg.ShowDialog()
        If oResults = Windows.Forms.DialogResult.OK Then
            'SAVE CODE
            m_bIsOffline = False
            oServer.AccessKey = oRegisterDlg.Code
            m_sAccessKey = oRegisterDlg.Code
            ' Writes under the current SubDir, which GetAccessKey left as Settings during startup.
            oRegistry.SetValue("AccessKey", oRegisterDlg.Code, RegistryHandler.ValueType.String)
            DoRegister = Authorize()
        End If
    End Function

    ''' <summary>
    ''' The registration choice is offered only when the ShowRegistration property and the argument
    ''' are both True, passed as 1 or 0. On OK, the code and the dialog's configuration values
    ''' become current and are saved. No further server call is made here.
    ''' </summary>
    Private Function DoActivate(Optional ByVal bShowRegistration As Boolean = True) As Boolean
        DoActivate = False
        Dim oActivateDlg As ActivateDlg = New ActivateDlg
        oActivateDlg.ShowRegistration = If(m_bShowRegistration AndAlso bShowRegistration, 1, 0)
        oActivateDlg.Code = m_sAccessKey
        oActivateDlg.AppConfig = oAppConfig
        Dim oResults As System.Windows.Forms.DialogResult = oActivateDlg.ShowDialog()
        If oResults = Windows.Forms.DialogResult.OK Then
            'SAVE CODE
            m_bIsOffline = False
            oServer.AccessKey = oActivateDlg.Code
            oAppConfig.AccessKey = oActivateDlg.Code
            oAppConfig.AccessLevel = oActivateDlg.AppConfig.AccessLevel
            oAppConfig.User = oActivateDlg.AppConfig.User
            oAppConfig.LatestVersion = oActivateDlg.AppConfig.LatestVersion
            oAppConfig.ReleaseDate = oActivateDlg.AppConfig.ReleaseDate
            oAppConfig.ReleaseInfo = oActivateDlg.AppConfig.ReleaseInfo
            oAppConfig.ReleasePath = oActivateDlg.AppConfig.ReleasePath
            oAppConfig.ExpDate = oActivateDlg.AppConfig.ExpDate
            ' Like DoRegister, this relies on SubDir being Settings, which GetAccessKey and Run
            ' leave selected.
            oRegistry.SetValue("AccessKey", oActivateDlg.Code, RegistryHandler.ValueType.String)
            m_sAccessKey = oActivateDlg.Code
            ' Raised again because the configuration now holds the activated values.
            RaiseEvent Authorized(oAppConfig)
            DoActivate = True
        End If
    End Function

    ''' <summary>
    ''' OK continues in trial mode, Retry switches to activation without registration, and any other
    ''' result returns False.
    ''' </summary>
    Private Function DoTrial() As Boolean
        DoTrial = False
        Dim oTrialDlg As TrialDlg = New TrialDlg
        oTrialDlg.AppConfig = oAppConfig
        Dim oResults As System.Windows.Forms.DialogResult = oTrialDlg.ShowDialog()
        If oResults = Windows.Forms.DialogResult.OK Then
            m_bIsOffline = False
            DoTrial = True
        ElseIf oResults = Windows.Forms.DialogResult.Retry Then
            DoTrial = DoActivate(False)
        End If
    End Function

    ''' <summary>
    ''' SaveWindowState must run before the registry is closed, because it writes through oRegistry.
    ''' Environment.Exit ends the process, and any exception on the way is ignored.
    ''' </summary>
    Public Sub Close(Optional ByVal bKillForm As Boolean = False)
        Try
            SaveWindowState()
            oRegistry.Close()
            If bKillForm Then m_oForm.Close()
            System.Windows.Forms.Application.Exit()
            Environment.Exit(0)
            m_bIsClosed = True
        Catch ex As Exception
            'DO NOTHING
        End Try
    End Sub
#End Region

#Region "Form State"
    ''' <summary>
    ''' The form loads invisibly: its opacity is 0 and, outside Mono, it is removed from the
    ''' taskbar.
    ''' </summary>
    Public Sub HideForm()
        If Not IsNothing(m_oForm) Then
            ' Mono recreates the window when ShowInTaskbar changes and raises the form's Load once
            ' more, so there the form stays in the taskbar and only its opacity hides it.
            If IsNothing(Type.GetType("Mono.Runtime")) Then m_oForm.ShowInTaskbar = False
            m_oForm.Opacity = 0
        End If
    End Sub

    ''' <summary>
    ''' The saved layout is applied before opacity returns to 1, so the form first appears at its
    ''' restored size and position.
    ''' </summary>
    Public Sub ShowForm()
        If Not IsNothing(m_oForm) Then
            LoadWindowState()
            If IsNothing(Type.GetType("Mono.Runtime")) Then m_oForm.ShowInTaskbar = True
            m_oForm.Opacity = 1
        End If
    End Sub
#End Region

#Region "Window State"
    ''' <summary>
    ''' Each stored value defaults to the form's current bounds. The stored state is trusted only
    ''' after SaveWindowState has written Initialized; before that, DefaultWindowState applies.
    ''' Without an open registry the form is maximized.
    ''' </summary>
    Public Sub LoadWindowState()
        If Not IsNothing(m_oForm) Then
            oRegistry.SubDir = m_sRegWinPos
            If oRegistry.IsOpen Then
                Dim nHeight As Integer
                Dim nLeft As Integer
                Dim nTop As Integer
                Dim nWidth As Integer
                Dim nState As Integer
                Dim bInit As Boolean = oRegistry.GetValue("Initialized", False, RegistryHandler.ValueType.Boolean)
                nWidth = oRegistry.GetValue("Width", m_oForm.DesktopBounds.Width, RegistryHandler.ValueType.Integer)
                nHeight = oRegistry.GetValue("Height", m_oForm.DesktopBounds.Height, RegistryHandler.ValueType.Integer)
                nLeft = oRegistry.GetValue("X", m_oForm.DesktopBounds.X, RegistryHandler.ValueType.Integer)
                nTop = oRegistry.GetValue("Y", m_oForm.DesktopBounds.Y, RegistryHandler.ValueType.Integer)
                If bInit Then
                    nState = oRegistry.GetValue("State", m_oForm.WindowState, RegistryHandler.ValueType.Integer)
                Else
                    nState = m_wsDefault
                End If
                ' Checks the saved position against the screen that contains it. For example, on a
                ' screen at X 0 with width 1920, a saved left of 2500 moves the form to that
                ' screen's top-left corner.
                Dim oScreenBounds As Rectangle = Screen.GetBounds(New Point(nLeft, nTop))
                If nLeft > oScreenBounds.X + oScreenBounds.Width Then
                    nLeft = oScreenBounds.X
                    nTop = oScreenBounds.Y
                End If

                m_oForm.DesktopBounds = New Rectangle(nLeft, nTop, nWidth, nHeight)
                ' The integer read from the registry is converted to FormWindowState.
                m_oForm.WindowState = nState
                ' Splitter and tab values are read from the same WinPos subkey.
                LoadSplitterPositions(m_oForm)
                LoadTabPageIndexes(m_oForm)
            Else
                'MAXIMIZE WINDOW
                m_oForm.WindowState = FormWindowState.Maximized
            End If
        End If
    End Sub

    ''' <summary>
    ''' Bounds are written only for a normal-state form, so a maximized or minimized window keeps
    ''' its last normal bounds for the next start.
    ''' </summary>
    Public Sub SaveWindowState()
        If Not IsNothing(m_oForm) Then
            oRegistry.SubDir = m_sRegWinPos
            If oRegistry.IsOpen Then
                If Not m_oForm.WindowState = FormWindowState.Minimized And Not m_oForm.WindowState = FormWindowState.Maximized Then
                    oRegistry.SetValue("Width", m_oForm.DesktopBounds.Width, RegistryHandler.ValueType.Integer)
                    oRegistry.SetValue("Height", m_oForm.DesktopBounds.Height, RegistryHandler.ValueType.Integer)
                    oRegistry.SetValue("X", m_oForm.DesktopBounds.X, RegistryHandler.ValueType.Integer)
                    oRegistry.SetValue("Y", m_oForm.DesktopBounds.Y, RegistryHandler.ValueType.Integer)
                    oRegistry.SetValue("Initialized", True, RegistryHandler.ValueType.Boolean)
                End If
                ' A minimized form is saved as Normal, so the next start never opens minimized.
                oRegistry.SetValue("State", If(m_oForm.WindowState = FormWindowState.Minimized, FormWindowState.Normal, m_oForm.WindowState), RegistryHandler.ValueType.Integer)
                SaveSplitterPositions(m_oForm)
                SaveTabPageIndexes(m_oForm)
            End If
        End If
    End Sub
#End Region

#Region "Splitter Positions"
    ''' <summary>
    ''' Walks the whole control tree. The keys are each SplitContainer's Name, plus Name_Width and
    ''' Name_Height, so containers with the same name share values.
    ''' </summary>
    Private Sub LoadSplitterPositions(ByRef oControl As Control)
        If oControl.Controls.Count > 0 Then
            For i As Integer = 0 To oControl.Controls.Count - 1
                If TypeOf oControl.Controls(i) Is SplitContainer Then
                    Dim nSplitterDistance As Integer = oRegistry.GetValue(CType(oControl.Controls.Item(i), SplitContainer).Name, CType(oControl.Controls.Item(i), SplitContainer).SplitterDistance, RegistryHandler.ValueType.Integer)
                    Dim nWidth As Integer = oRegistry.GetValue(CType(oControl.Controls.Item(i), SplitContainer).Name & "_Width", CType(oControl.Controls.Item(i), SplitContainer).Width, RegistryHandler.ValueType.Integer)
                    Dim nHeight As Integer = oRegistry.GetValue(CType(oControl.Controls.Item(i), SplitContainer).Name & "_Height", CType(oControl.Controls.Item(i), SplitContainer).Height, RegistryHandler.ValueType.Integer)
                    If CType(oControl.Controls.Item(i), SplitContainer).Orientation = Orientation.Horizontal Then
                        ' The saved distance is scaled by the change in size along the split axis.
                        ' For example, a distance of 200 saved at height 400 and restored at
                        ' height 600 becomes Floor(200 × 1.5) = 300. A saved size of zero leaves
                        ' the distance unscaled.
                        If nHeight > 0 Then nSplitterDistance = Math.Floor(nSplitterDistance * (CType(oControl.Controls.Item(i), SplitContainer).Height / nHeight))
                    Else
                        If nWidth > 0 Then nSplitterDistance = Math.Floor(nSplitterDistance * (CType(oControl.Controls.Item(i), SplitContainer).Width / nWidth))
                    End If
                    CType(oControl.Controls.Item(i), SplitContainer).SplitterDistance = nSplitterDistance
                End If

                'RECURSE
                LoadSplitterPositions(oControl.Controls(i))
            Next
        End If
    End Sub

    ''' <summary>
    ''' The container's size is stored next to the distance so that LoadSplitterPositions can
    ''' rescale it after a resize.
    ''' </summary>
    Private Sub SaveSplitterPositions(ByRef oControl As Control)
        If oControl.Controls.Count > 0 Then
            For i As Integer = 0 To oControl.Controls.Count - 1
                If TypeOf oControl.Controls(i) Is SplitContainer Then
                    oRegistry.SetValue(CType(oControl.Controls.Item(i), SplitContainer).Name, CType(oControl.Controls.Item(i), SplitContainer).SplitterDistance, RegistryHandler.ValueType.Integer)
                    oRegistry.SetValue(CType(oControl.Controls.Item(i), SplitContainer).Name & "_Width", CType(oControl.Controls.Item(i), SplitContainer).Width, RegistryHandler.ValueType.Integer)
                    oRegistry.SetValue(CType(oControl.Controls.Item(i), SplitContainer).Name & "_Height", CType(oControl.Controls.Item(i), SplitContainer).Height, RegistryHandler.ValueType.Integer)
                End If

                'RECURSE
                SaveSplitterPositions(oControl.Controls(i))
            Next
        End If
    End Sub
#End Region

#Region "TabPage Indexes"
    ''' <summary>
    ''' Restores each TabControl's selected page by control name. A stored index outside 0 to
    ''' TabCount − 1 is ignored, for example after tabs were removed.
    ''' </summary>
    Private Sub LoadTabPageIndexes(ByRef oControl As Control)
        If oControl.Controls.Count > 0 Then
            For i As Integer = 0 To oControl.Controls.Count - 1
                If TypeOf oControl.Controls(i) Is TabControl Then
                    Dim nIndex As Integer = oRegistry.GetValue(CType(oControl.Controls.Item(i), TabControl).Name, CType(oControl.Controls.Item(i), TabControl).SelectedIndex, RegistryHandler.ValueType.Integer)
                    If nIndex >= 0 AndAlso nIndex < CType(oControl.Controls.Item(i), TabControl).TabCount Then CType(oControl.Controls.Item(i), TabControl).SelectTab(nIndex)
                End If

                'RECURSE
                LoadTabPageIndexes(oControl.Controls(i))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Stores SelectedIndex by control name. The value is −1 when no tab is selected, and loading
    ''' then ignores it.
    ''' </summary>
    Private Sub SaveTabPageIndexes(ByRef oControl As Control)
        If oControl.Controls.Count > 0 Then
            For i As Integer = 0 To oControl.Controls.Count - 1
                If TypeOf oControl.Controls(i) Is TabControl Then
                    oRegistry.SetValue(CType(oControl.Controls.Item(i), TabControl).Name, CType(oControl.Controls.Item(i), TabControl).SelectedIndex, RegistryHandler.ValueType.Integer)
                End If

                'RECURSE
                SaveTabPageIndexes(oControl.Controls(i))
            Next
        End If
    End Sub
#End Region

#Region "Toolbar"
    ''' <summary>
    ''' Each call adds the handlers again, so building twice makes the calculator and help actions
    ''' run twice per click.
    ''' </summary>
    Public Sub BuildToolBar(ByRef oToolStrip As System.Windows.Forms.ToolStrip, Optional ByVal nIndex As Integer = -1)
        oToolBar.Build(oToolStrip, nIndex)
        AddHandler oToolBar.OnCalculator, AddressOf Me.OnToolsCalculator
        AddHandler oToolBar.OnHelp, AddressOf Me.OnHelpContents
    End Sub
#End Region

#Region "Menu Bar"
    ''' <summary>
    ''' Routes every Help menu event to a method of this class. As with the toolbar, repeated calls
    ''' add duplicate handlers.
    ''' </summary>
    Public Sub BuildHelpMenu(ByRef oMenu As System.Windows.Forms.ToolStripMenuItem, Optional ByVal nIndex As Integer = -1)
        oMenuBar.BuildHelpMenu(oMenu, nIndex)
        AddHandler oMenuBar.OnHelpContents, AddressOf Me.OnHelpContents
        AddHandler oMenuBar.OnHelpIndex, AddressOf Me.OnHelpIndex
        AddHandler oMenuBar.OnHelpSearch, AddressOf Me.OnHelpSearch
        AddHandler oMenuBar.OnHelpLicense, AddressOf Me.OnHelpLicense
        AddHandler oMenuBar.OnHelpUpdate, AddressOf Me.OnHelpUpdate
        AddHandler oMenuBar.OnHelpAbout, AddressOf Me.OnHelpAbout
        AddHandler oMenuBar.OnHelpCode, AddressOf Me.OnHelpCode
        AddHandler oMenuBar.OnHelpRelease, AddressOf Me.OnHelpRelease
        AddHandler oMenuBar.OnHelpUpgrade, AddressOf Me.OnHelpUpgrade
        AddHandler oMenuBar.OnHelpHome, AddressOf Me.OnHelpHome
        AddHandler oMenuBar.OnHelpProduct, AddressOf Me.OnHelpProduct
        AddHandler oMenuBar.OnHelpSupport, AddressOf Me.OnHelpSupport
        AddHandler oMenuBar.OnHelpFeedback, AddressOf Me.OnHelpFeedback
        AddHandler oMenuBar.OnHelpAccount, AddressOf Me.OnHelpAccount
    End Sub

    Public Sub BuildToolsMenu(ByRef oMenu As System.Windows.Forms.ToolStripMenuItem, Optional ByVal nIndex As Integer = -1)
        ' Program links in the Tools menu are executed through OnProgramLink.
        oMenuBar.BuildToolsMenu(oMenu, nIndex, Nothing)
        AddHandler oMenuBar.OnToolsCalculator, AddressOf Me.OnToolsCalculator
        AddHandler oMenuBar.OnProgramLink, AddressOf Me.OnProgramLink
    End Sub
#End Region

#Region "Other Dialogs"
    Public Sub ShowAbout()
        Dim oAboutDlg As AboutDlg = New AboutDlg
        oAboutDlg.AppConfig = oAppConfig
        oAboutDlg.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens License.rtf from the resource folder under the FileHandler's default root.
    ''' </summary>
    Public Sub ShowLicense()
        Dim oFile As FileHandler = New FileHandler
        oFile.Folder = AppResourceFolder
        oFile.FileName = "License.rtf"

        Dim oLicenseDlg As LicenseDlg = New LicenseDlg
        oLicenseDlg.FilePath = oFile.FilePath
        oLicenseDlg.ShowDialog()
    End Sub

    ''' <summary>
    ''' Unlike DoRelease, this leaves the ShowRelease registry flag unchanged.
    ''' </summary>
    Public Sub ShowRelease()
        Dim oReleaseDlg As ReleaseDlg = New ReleaseDlg
        oReleaseDlg.AppConfig = oAppConfig
        oReleaseDlg.ShowDialog()
    End Sub
#End Region

#Region "Help"
    Public Sub ShowHelp(Optional ByVal oDisplayType As HelpLinker.DisplayType = HelpLinker.DisplayType.Contents)
        Dim oHelpLinker As HelpLinker = New HelpLinker
        ' The path is AppPath, then Title\Name, an optional "Pro" suffix and ".chm". For example,
        ' Title "Y", Name "N" and AccessLevel 2 give Y\NPro.chm, while level 1 gives Y\N.chm.
        oHelpLinker.FilePath = AppPath() & AppResourceFolder() & "\" & oAppConfig.Name
        If oAppConfig.AccessLevel > 1 Then oHelpLinker.FilePath &= "Pro"
        oHelpLinker.FilePath &= ".chm"
        oHelpLinker.Display = oDisplayType
        oHelpLinker.Load()
    End Sub
#End Region

#Region "Options"
    ''' <summary>
    ''' An empty title becomes "&lt;Title&gt; Options". The return value is whatever the dialog's
    ''' Open reports.
    ''' </summary>
    Public Function ShowOptions(Optional ByVal sTitle As String = "") As Boolean
        ShowOptions = False
        If String.IsNullOrEmpty(sTitle) Then sTitle = oAppConfig.Title & " Options"
        oOptionsDlg.Title = sTitle
        ShowOptions = oOptionsDlg.Open
    End Function
#End Region

#Region "Program Launcher"
    ''' <summary>
    ''' Unknown program names are ignored. Parameters from any previous launch are cleared before
    ''' the new ones are added.
    ''' </summary>
    Public Sub Open(ByVal sAppName As String, ByVal ParamArray oParams() As String)
        Dim oProgram As Program = oAppLoader.Prog(sAppName)
        If Not IsNothing(oProgram) Then
            oProgram.ClearParameters()
            For Each sParam As String In oParams
                oProgram.AddParameter(sParam)
            Next
            oProgram.Execute()
        End If
    End Sub
#End Region
#End Region

#Region "Private Methods"
#Region "Events"
    Private Sub OnHelpContents()
        ShowHelp()
    End Sub

    Private Sub OnHelpIndex()
        ShowHelp(HelpLinker.DisplayType.Index)
    End Sub

    Private Sub OnHelpSearch()
        ShowHelp(HelpLinker.DisplayType.Search)
    End Sub

    Private Sub OnHelpLicense()
        ShowLicense()
    End Sub

    ''' <summary>
    ''' Lets the user enter a new code from the menu, without the registration option. The state
    ''' changes happen inside DoActivate, so the result is not needed here.
    ''' </summary>
    Private Sub OnHelpCode()
        Dim bResults As Boolean = DoActivate(False)
    End Sub

    Private Sub OnHelpRelease()
        ShowRelease()
    End Sub

    Private Sub OnHelpUpdate()
        ' After confirmation, DoUpdate may close the program if the download succeeds.
        If Messenger.ShowMessage("Are you sure you would like to download and install the latest version of " & oAppConfig.Title & "?", Messenger.MessageType.Question, Messenger.ButtonType.YesNo) = Windows.Forms.DialogResult.Yes Then DoUpdate()
    End Sub

    Private Sub OnHelpUpgrade()
        ' The redirect handlers use the Server created by the most recent Authorize call.
        oServer.Redirect(Server.ServerRedirectionType.Upgrade)
    End Sub

    Private Sub OnHelpHome()
        oServer.Redirect(Server.ServerRedirectionType.Home)
    End Sub

    Private Sub OnHelpProduct()
        oServer.Redirect(Server.ServerRedirectionType.ProductInfo)
    End Sub

    Private Sub OnHelpSupport()
        oServer.Redirect(Server.ServerRedirectionType.Support)
    End Sub

    Private Sub OnHelpFeedback()
        oServer.Redirect(Server.ServerRedirectionType.Feedback)
    End Sub

    Private Sub OnHelpAccount()
        oServer.Redirect(Server.ServerRedirectionType.Manage)
    End Sub

    Private Sub OnHelpAbout()
        ShowAbout()
    End Sub

    Private Sub OnToolsCalculator()
        FileLinker.Load("Calc", "", ProcessWindowStyle.Normal)
    End Sub

    ''' <summary>
    ''' Starts the program, then waits on a worker thread for a window titled with the program's
    ''' group, with IsPartialOk set. Meanwhile a non-cancellable status dialog is shown.
    ''' </summary>
    Private Sub OnProgramLink(ByVal oProg As Program)
        If Not IsNothing(oProg) Then
            oProg.Execute()

            'DISPLAY LOADING DIALOG
            Dim oWnd As WindowHandler = New WindowHandler
            oWnd.IsPartialOk = True
            oWnd.Title = oProg.Group()
            AddHandler oWnd.OnWaitComplete, AddressOf OnProgramWaitComplete
            Dim oThreadStart As ThreadStart = New ThreadStart(AddressOf oWnd.WaitForWindowToLoad)
            oThreadHandler = New ThreadHandler(oThreadStart, ThreadHandler.StatusType.Standard)
            oThreadHandler.AllowCancel = False
            oThreadHandler.Start("Loading " & oProg.Title & ".. Please wait..")
        End If
    End Sub

    ''' <summary>
    ''' Closes the wait dialog whether or not the window was found.
    ''' </summary>
    Private Sub OnProgramWaitComplete(ByVal bIsLoaded As Boolean)
        'DONE WITH WAIT DIALOG
        oThreadHandler.Close()
    End Sub
#End Region
#End Region
End Class
