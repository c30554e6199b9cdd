Imports System.IO
Imports ZalvaRo.Connect

''' <summary>
''' 004: the application frame. The program under test is this test assembly (company
''' ZalvaRoTests, title MilaTro), so its registry key and folders are its own.
''' </summary>
Public Class CommonTests
    Implements IClassFixture(Of StubServer)

    ''' <summary>
    ''' The fixture argument is taken only so that xUnit builds the shared StubServer before these
    ''' tests run. The constructor does not keep it.
    ''' </summary>
    Public Sub New(ByVal oStub As StubServer)
    End Sub

    ''' <summary>the registry key where AppHandler keeps a value group</summary>
    Public Shared Function GetRegistry(ByVal sSubDir As String) As RegistryHandler
        ' The key's company, name and title come from AppConfig, which reads this test assembly.
        ' The path therefore matches the one AppHandler uses here, and the tests can clear or set
        ' AccessKey under the "Settings" group.
        Dim oConfig As New AppConfig
        Dim oRegistry As New RegistryHandler With {.Company = oConfig.Company, .AppName = oConfig.Name, .AppTitle = oConfig.Title}
        oRegistry.SubDir = sSubDir
        Return oRegistry
    End Function

    <Fact>
    Public Sub AppConfig_ReadsTheProgramsAssembly_AndTheServicesAnswer()
        Dim oConfig As New AppConfig
        Assert.Equal("ZalvaRoTests", oConfig.Company)
        Assert.Equal("MilaTro", oConfig.Title)
        Assert.Equal("MilaTro.Tests", oConfig.Name)
        Assert.Equal("1.0.0", oConfig.Version)
        Assert.Equal("Copyright (c) ZalvaRo", oConfig.Copyright)
        Assert.True(oConfig.IsAppValid)

        ' No answer yet: the latest version, no trial.
        Assert.True(oConfig.IsLatestVersion)
        Assert.False(oConfig.IsTrial)
        ' "1.2" is newer than the assembly's 1.0.0, so the program is no longer the latest.
        ' "0.9.5" is older, so it is the latest again. The comparison works across version strings
        ' with different numbers of parts.
        oConfig.LatestVersion = "1.2"
        Assert.False(oConfig.IsLatestVersion)
        oConfig.LatestVersion = "0.9.5"
        Assert.True(oConfig.IsLatestVersion)
        ' An expiry date five days ahead turns on the trial, and ExpDays counts the whole days
        ' from today, giving 5. A date one day back gives a count of zero or less, and the check
        ' tests only that sign.
        oConfig.ExpDate = Date.Today.AddDays(5)
        Assert.True(oConfig.IsTrial)
        Assert.Equal(5, oConfig.ExpDays)
        oConfig.ExpDate = Date.Today.AddDays(-1)
        Assert.True(oConfig.ExpDays <= 0)
    End Sub

    <Fact>
    Public Sub WithNoKey_RegistrationAndActivationAreRefused()
        ' The key is cleared first, so this test starts with no key whatever an earlier test left
        ' behind.
        GetRegistry("Settings").ClearValue("AccessKey")
        Dim oApp As New AppHandler(New Form, "MilaTro")
        Dim lStatus As New List(Of String)
        ' The lambda reads sChoice when each StartupDlg opens, not when it is built. Setting it to
        ' "btnActivate" before the second Authorize call therefore picks the other button.
        Dim sChoice As String = "btnTrial"
        ' Every dialog that UiHelper reports is answered here. StartupDlg gets the chosen button.
        ' RegisterDlg and ActivateDlg are filled in and confirmed, their status text is recorded,
        ' and they are then cancelled so that Authorize can return.
        Dim oAnswer As Action(Of Form) =
            Sub(f)
                If TypeOf f Is StartupDlg Then
                    CType(f.Controls.Find(sChoice, True)(0), Button).PerformClick()
                ElseIf TypeOf f Is RegisterDlg Then
                    f.Controls.Find("txtEmail", True)(0).Text = "user@example.com"
                    CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                    lStatus.Add(f.Controls.Find("lblStatus", True)(0).Text)
                    f.DialogResult = DialogResult.Cancel
                ElseIf TypeOf f Is ActivateDlg Then
                    ' The activation code is set through the dialog's Code property rather than
                    ' through a text box.
                    CType(f, ActivateDlg).Code = "ABCDEFGHIJKLMNOPQRSTUVWXY"
                    CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                    lStatus.Add(f.Controls.Find("lblStatus", True)(0).Text)
                    f.DialogResult = DialogResult.Cancel
                End If
            End Sub

        ' UiHelper answers dialogs only inside this Using block, so both Authorize calls must be
        ' made before it ends.
        Using oUi As New UiHelper With {.OnDialog = oAnswer}
            ' Begin the evaluation: registration.
            Assert.False(oApp.Authorize(True))
            ' Enter a code: activation.
            sChoice = "btnActivate"
            Assert.False(oApp.Authorize(True))
        End Using

        ' The expected text is taken from a fresh Server's refusal rather than written out. It is
        ' listed twice, for the registration attempt and then the activation attempt, in that
        ' order.
        Dim sRefusal As String = New Server().Authorize(New Server.ServerAuthorizationRequest).Message
        Assert.Equal({sRefusal, sRefusal}, lStatus.ToArray)
        Assert.False(oApp.IsAuthorized)
        ' With no stored key, GetAccessKey gives an empty string rather than Nothing.
        Assert.Equal("", oApp.GetAccessKey())
    End Sub

    ''' <summary>puts the stand-ins of stubs/bin on the PATH, noting what they are asked in a new log</summary>
    Private Shared Function UseOpenerLog() As String
        ' Each call makes a new temporary log file, so one test's entries never mix with
        ' another's.
        Dim sLog As String = Path.GetTempFileName
        Environment.SetEnvironmentVariable("OPENER_LOG", sLog)
        ' The stubs/bin folder is put in front of PATH, so its programs are found first. The ':'
        ' separator is the PATH form used on Unix-like systems. Both variables are set for the
        ' whole process.
        Environment.SetEnvironmentVariable("PATH", Path.Combine(StubServer.RootPath, "stubs", "bin") & ":" & Environment.GetEnvironmentVariable("PATH"))
        Return sLog
    End Function

    <Fact>
    Public Sub HelpAndToolsMenus_ReachAppHandler()
        Dim sLog As String = UseOpenerLog()
        Dim oApp As New AppHandler(New Form, "MilaTro")
        Dim oHelp As New ToolStripMenuItem("Help")
        Dim oTools As New ToolStripMenuItem("Tools")
        oApp.BuildHelpMenu(oHelp)
        oApp.BuildToolsMenu(oTools)
        ' The About text carries the AppConfig title, "MilaTro".
        Assert.NotNull(oHelp.DropDownItems("Contents"))
        Assert.Equal("About MilaTro", oHelp.DropDownItems("About").Text)

        ' Open, the Help menu lays its items out one under the other.
        Dim oBar As New MenuStrip
        ' The menu is hosted in a shown form's MenuStrip, and DoEvents runs, so the drop-down gets
        ' a real layout before its item bounds are read.
        oBar.Items.Add(oHelp)
        Dim oForm As New Form
        oForm.Controls.Add(oBar)
        oForm.Show()
        oHelp.ShowDropDown()
        Application.DoEvents()
        Dim lTops As List(Of Integer) = oHelp.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Bounds.Top).ToList
        ' The tops must equal their own distinct, sorted copy. This holds only if each item is
        ' strictly below the one before it. Tops 2, 24, 46 pass. Tops 2, 2, 24 fail because
        ' Distinct drops the repeated 2.
        Assert.Equal(lTops.Distinct.OrderBy(Function(n) n).ToList, lTops)
        oHelp.HideDropDown()

        ' Help > License shows the licence that ships in the program's folder.
        Dim sLicense As String = Nothing
        ' The dialog handler copies the licence text and closes the dialog with OK, so
        ' PerformClick returns.
        Using oUi As New UiHelper With {.OnDialog = Sub(f)
                                                        sLicense = f.Controls.Find("txtLicense", True)(0).Text
                                                        f.DialogResult = DialogResult.OK
                                                    End Sub}
            oHelp.DropDownItems("License").PerformClick()
        End Using
        Assert.StartsWith("MilaTro License Agreement", sLicense)
        oForm.Dispose()

        ' Help > On The Web > Home opens the service's redirect page for Home.
        Dim oWeb As ToolStripMenuItem = CType(oHelp.DropDownItems("OnTheWeb"), ToolStripMenuItem)
        oWeb.DropDownItems("Home").PerformClick()
        ' Pump waits until the log holds the closing html tag of the fetched page. Only then are
        ' the URL and the page both in the log.
        Assert.True(UiHelper.Pump(Function() File.ReadAllText(sLog).Contains("</html>")))
        ' The first log line is "open: " followed by the URL. Its query is decoded as the server
        ' decodes it: unescaped, decrypted, then read as a ServerRedirectionRequest.
        Dim sURL As String = File.ReadAllLines(sLog)(0).Substring("open: ".Length)
        Dim sToken As String = Uri.UnescapeDataString(New Uri(sURL).Query.TrimStart("?"c))
        Dim oRequest As Server.ServerRedirectionRequest = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Server.ServerRedirectionRequest)(New Encryptor().Decrypt(sToken))
        Assert.Equal(Server.ServerRedirectionType.Home, oRequest.RedirectionType)
        Assert.Contains("Redirection: Home", File.ReadAllText(sLog))

        ' Tools > Calculator starts "Calc".
        oTools.DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text.Contains("Calculator")).PerformClick()
        ' The program started for the Calculator item is expected to log a "calculator:" entry.
        Assert.True(UiHelper.Pump(Function() File.ReadAllText(sLog).Contains("calculator:")))
    End Sub

    <Fact>
    Public Sub HelpRelease_ShowsTheReleaseNotesInARichLabel()
        Dim oApp As New AppHandler(New Form, "MilaTro")
        Dim oHelp As New ToolStripMenuItem("Help")
        oApp.BuildHelpMenu(oHelp)
        Dim lErrors As New List(Of Exception)
        ' Exceptions raised on the UI thread while the dialog is shown are collected rather than
        ' lost. The handler is removed in Finally so that later tests do not feed it.
        Dim oOnError As Threading.ThreadExceptionEventHandler = Sub(s, e) lErrors.Add(e.Exception)
        AddHandler Application.ThreadException, oOnError
        Dim sText As String = Nothing
        Dim bReadOnly As Boolean = False
        Try
            Using oUi As New UiHelper With {.OnDialog = Sub(f)
                                                            Dim oInfo As RichLabelCtrl = CType(f.Controls.Find("txtInfo", True)(0), RichLabelCtrl)
                                                            sText = oInfo.Text
                                                            bReadOnly = oInfo.ReadOnly
                                                            f.DialogResult = DialogResult.OK
                                                        End Sub}
                oHelp.DropDownItems("Release").PerformClick()
            End Using
        Finally
            RemoveHandler Application.ThreadException, oOnError
        End Try
        ' The RTF shows as its text, which can't be edited; its margins and caret fail nothing.
        Assert.StartsWith("Version: 1.0.0" & vbLf & "Build: 0" & vbLf & "Release Date: ", sText)
        Assert.Contains("Program Updates:", sText)
        Assert.True(bReadOnly)
        Assert.Empty(lErrors)
    End Sub

    <Fact>
    Public Sub ToolBar_ButtonsGoWhereAsked_AndReachAppHandler()
        Dim sLog As String = UseOpenerLog()
        ' Each strip is turned into its item texts, with "|" for a separator, so that a whole
        ' layout can be compared as one array.
        Dim oText As Func(Of ToolStrip, String()) = Function(s) s.Items.Cast(Of ToolStripItem).Select(Function(i) If(TypeOf i Is ToolStripSeparator, "|", i.Text)).ToArray
        ' Inserted among the host's tools, they are set apart after them.
        Dim oStrip As New ToolStrip
        oStrip.Items.Add("Analyze")
        oStrip.Items.Add("Screen")
        Dim oApp As New AppHandler(New Form, "MilaTro")
        ' With index 1, the items go in after "Analyze". The separators fall after Calculator and
        ' after Help, which leaves "Screen" set apart.
        oApp.BuildToolBar(oStrip, 1)
        Assert.Equal({"Analyze", "Calculator", "|", "Help", "|", "Screen"}, oText(oStrip))
        ' Added at the end, they are set apart before them.
        Dim oEnd As New ToolStrip
        oEnd.Items.Add("Analyze")
        ' Without an index, the items are appended, each preceded by a separator.
        Call New AppHandler(New Form, "MilaTro").BuildToolBar(oEnd)
        Assert.Equal({"Analyze", "|", "Calculator", "|", "Help"}, oText(oEnd))

        ' Item 1 of the first strip is Calculator.
        oStrip.Items(1).PerformClick()
        Assert.True(UiHelper.Pump(Function() File.ReadAllText(sLog).Contains("calculator:")))
        ' Help opens the help file, which Mono doesn't show.
        oStrip.Items(3).PerformClick()
    End Sub

    <Fact>
    Public Sub OptionsAndWindowState_SurviveANewAppHandler()
        ' Both handlers declare the same group and setting, so the second one has the setting
        ' declared before it is read.
        Dim oSetUp As Action(Of AppHandler) = Sub(a)
                                                   a.Options.AddGroup("General")
                                                   a.Options.AddSubGroup("Startup", True)
                                                   a.Options.AddSetting("Show Splash Screen", "Startup_ShowSplash", OptionList.SettingType.YesNo, True, True, True)
                                               End Sub
        Dim oForm As New Form With {.StartPosition = FormStartPosition.Manual, .DesktopBounds = New Rectangle(40, 50, 640, 480)}
        Dim oApp As New AppHandler(oForm, "MilaTro")
        oSetUp(oApp)
        oApp.Options.SetSettingValue("Startup_ShowSplash", False)
        ' False is stored and must be saved before a new AppHandler is created.
        Assert.True(oApp.Options.Save())
        oForm.Show()
        ' The bounds are set again after Show, so SaveWindowState records those of the shown
        ' window.
        oForm.DesktopBounds = New Rectangle(40, 50, 640, 480)
        oApp.SaveWindowState()
        oForm.Dispose()

        ' The new form has a manual start position and no bounds of its own, so the 640 by 480
        ' size can come only from LoadWindowState.
        Dim oNewForm As New Form With {.StartPosition = FormStartPosition.Manual}
        Dim oNewApp As New AppHandler(oNewForm, "MilaTro")
        oSetUp(oNewApp)
        Assert.Equal(False, oNewApp.Options.GetSettingValue("Startup_ShowSplash"))
        oNewForm.Show()
        oNewApp.LoadWindowState()
        Assert.Equal(New Size(640, 480), oNewForm.DesktopBounds.Size)
        Assert.Equal(FormWindowState.Normal, oNewForm.WindowState)
        oNewForm.Dispose()
    End Sub

End Class

''' <summary>
''' 004 with a stored key and no service to reach.
''' </summary>
Public Class OfflineTests

    <Fact>
    Public Sub WithAKeyAndNoService_NotRetryingLeavesTheProgramOffline()
        Dim oRegistry As RegistryHandler = CommonTests.GetRegistry("Settings")
        ' A 25-letter key is stored, so Authorize tries to check it with the service.
        oRegistry.SetValue("AccessKey", "ABCDEFGHIJKLMNOPQRSTUVWXY", RegistryHandler.ValueType.String)
        Try
            Dim oApp As New AppHandler(New Form, "MilaTro")
            ' Answering No to every message box refuses the retry.
            Using oUi As New UiHelper With {.Answer = DialogResult.No}
                Assert.False(oApp.Authorize(True))
                ' Exactly one message is shown, the connection retry prompt.
                Assert.Equal({"Unable to connect to the server! Would you like to retry?"}, oUi.Messages.ToArray)
            End Using
            Assert.True(oApp.IsOffline)
            Assert.False(oApp.IsAuthorized)
        Finally
            ' The key is cleared even if an assertion fails, so tests that expect no key are not
            ' affected.
            oRegistry.ClearValue("AccessKey")
        End Try
    End Sub

End Class
