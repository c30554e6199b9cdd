Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Starts the stand-in servers of stubs/DataServer on a free loopback port for the tests that
''' need them, and stops them at the end.
''' </summary>
Public Class StubServer
    Implements IDisposable

    Private m_oProcess As Process

    Public ReadOnly Property Port As Integer
    Public ReadOnly Property URL As String

    Public Sub New()
        Port = GetFreePort()
        URL = "http://127.0.0.1:" & Port
        m_oProcess = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(RootPath, "stubs", "DataServer", "bin", "Debug", "net48", "DataServer.exe") & """ " & Port) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' the stand-in says so once it listens
        m_oProcess.StandardOutput.ReadLine()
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
        If Not m_oProcess.HasExited Then m_oProcess.Kill()
    End Sub

End Class
