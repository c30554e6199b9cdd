Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

' The tests share the registry, the settings files and the stand-in's port: one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the stand-in servers of stubs/DataServer on a free loopback port for the tests that
''' need them, and stops them at the end.
''' </summary>
Public Class StubServer
    Implements IDisposable

    Private m_oProcess As Process

    Public ReadOnly Property Port As Integer
    Public ReadOnly Property URL As String

    ''' <summary>on the port of the data server that the tests' settings name</summary>
    Public Sub New()
        URL = System.Configuration.ConfigurationManager.AppSettings("ServerURL")
        Port = New Uri(URL).Port
        m_oProcess = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(RootPath, "stubs", "DataServer", "bin", "Debug", "net48", "DataServer.exe") & """ " & Port) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        ' the stand-in says so once it listens
        m_oProcess.StandardOutput.ReadLine()
    End Sub

    ''' <summary>stops it at once; a test starts it again as needed</summary>
    Public Sub [Stop]()
        If Not m_oProcess.HasExited Then m_oProcess.Kill()
        m_oProcess.WaitForExit()
    End Sub

    Public Shared Function GetFreePort() As Integer
        Dim oListener As New TcpListener(IPAddress.Loopback, 0)
        oListener.Start()
        Dim nPort As Integer = CType(oListener.LocalEndpoint, IPEndPoint).Port
        oListener.Stop()
        Return nPort
    End Function

    Public Shared ReadOnly Property RootPath As String
        Get
            Dim sPath As String = AppDomain.CurrentDomain.BaseDirectory
            Do Until File.Exists(Path.Combine(sPath, "MilaTro.slnx"))
                sPath = Path.GetDirectoryName(sPath.TrimEnd(Path.DirectorySeparatorChar))
            Loop
            Return sPath
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        [Stop]()
    End Sub

End Class
