Imports System.IO
Imports System.Reflection
Imports MilaTro
Imports ZalvaRo.Reports

''' <summary>
''' 003: the jobs of the main window, through Main as the program joins it, against the stand-in
''' data server. Each test begins behind the licence check: its own call marks the program
''' authorized and gives it the top access level, through AppHandler.IsAuthorized and Main's
''' OnAuthorized path.
''' </summary>
Public Class MainTests
    Implements IClassFixture(Of StubServer)

    Public Sub New(ByVal oStub As StubServer)
    End Sub

    ''' <summary>
    ''' Puts the data files where Main loads them (as the start does), creates Main, and shows it;
    ''' with bAuthorize it begins authorized at the top access level.
    ''' </summary>
    Public Shared Function StartMain(ByVal oUi As UiHelper, Optional ByVal bAuthorize As Boolean = True, Optional ByVal sSymbol As String = Nothing) As Main
        Dim oConfig As New AppConfig
        Dim sData As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), oConfig.Company, oConfig.Title, "Data")
        Directory.CreateDirectory(sData)
        For Each sFile As String In Directory.GetFiles(Path.Combine(StubServer.RootPath, "003_MilaTro", "src", "Data"), "*.tdf")
            File.Copy(sFile, Path.Combine(sData, Path.GetFileName(sFile)), True)
        Next

        Dim oMain As New Main
        Dim oApp As AppHandler = GetApp(oMain)
        ' The test runner's own arguments are not MilaTro's.
        oApp.Parameters.Clear()
        If Not IsNothing(sSymbol) Then oApp.Parameters.Add(sSymbol)
        If bAuthorize Then
            oApp.IsAuthorized = True
            GetType(Main).GetMethod("OnAuthorized", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oMain, {New AppConfig With {.AccessLevel = Main.AccessLevel.Ultimate}})
        End If
        oMain.Show()
        Assert.True(UiHelper.Pump(Function() oApp.IsRunning, 60))
        Return oMain
    End Function

    Public Shared Function GetApp(ByVal oMain As Main) As AppHandler
        Return UiHelper.GetMember(Of AppHandler)(oMain, "oApp")
    End Function

    Private Function GetControl(Of T)(ByVal oMain As Main, ByVal sName As String) As T
        Return UiHelper.GetMember(Of T)(oMain, sName)
    End Function

    <Fact>
    Public Sub Analyze_KnownSymbolFillsThePanes_UnknownSaysInvalid()
        Using oUi As New UiHelper
            Dim oMain As Main = StartMain(oUi)
            ' The market-risk panel fills at start.
            Assert.True(UiHelper.Pump(Function() GetControl(Of MartketAnalysis)(oMain, "MarketAnalysisView").Overall = 62))

            GetControl(Of AutoCompleteTextBoxTS)(oMain, "txtSymbol").Text = "ACME"
            oMain.Analyze()
            Assert.True(UiHelper.Pump(Function() oMain.Text.EndsWith("(ACME)")))
            Assert.Equal("MilaTro - Acme Industries (ACME)", oMain.Text)
            Assert.Equal(72.0, GetControl(Of Rating)(oMain, "RatingView").Overall)
            Assert.Equal(7, UiHelper.GetMember(Of TabControl)(GetControl(Of ReportView)(oMain, "ReportView"), "TabCtrl").TabCount)
            Dim oPanes As List(Of Chart.ChartView) = ControlsTests.GetCharts(GetControl(Of Chart)(oMain, "ctlChart"))
            Assert.Equal(3, oPanes.Count)

            GetControl(Of AutoCompleteTextBoxTS)(oMain, "txtSymbol").Text = "NOPE"
            oMain.Analyze()
            Assert.True(UiHelper.Pump(Function() oUi.Messages.Contains("Invalid Symbol!")))
            oMain.Hide()
        End Using
    End Sub

End Class
