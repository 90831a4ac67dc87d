Imports System.Diagnostics
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

' Starts the API stand-in (stubs/api, built with this project) on a free 127.0.0.1 port with a
' fresh SQLite file, serving Folder\setup.zip as the updater's setup archive.
Public NotInheritable Class ApiStandIn
    Implements IDisposable

    Public ReadOnly Proxy As String
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "updater-tests-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly SetupZip As String = Path.Combine(Folder, "setup.zip")
    Private ReadOnly api As Process

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Proxy = "http://127.0.0.1:" & port

        Dim dll = Path.Combine(RepositoryRoot(), "stubs", "api", "bin", "Debug", "net10.0", "RalreroApi.dll")
        Dim info As New ProcessStartInfo("dotnet", String.Format("""{0}"" --urls={1} --Db=""{2}"" --SetupZip=""{3}""", dll, Proxy, Path.Combine(Folder, "api.db"), SetupZip))
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.RedirectStandardError = True
        api = Process.Start(info)
        api.BeginOutputReadLine()
        api.BeginErrorReadLine()
        WaitForPort(port)
    End Sub

    Private Shared Function RepositoryRoot() As String
        Dim dir = Path.GetDirectoryName(GetType(ApiStandIn).Assembly.Location)
        Do Until File.Exists(Path.Combine(dir, "stubs", "api", "RalreroApi.csproj"))
            dir = Path.GetDirectoryName(dir)
        Loop
        Return dir
    End Function

    Private Sub WaitForPort(port As Integer)
        For i = 1 To 300
            If api.HasExited Then Exit For
            Try
                Using New TcpClient("127.0.0.1", port)
                    Return
                End Using
            Catch ex As SocketException
                Thread.Sleep(100)
            End Try
        Next
        Throw New InvalidOperationException("API stand-in did not start")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not api.HasExited Then api.Kill()
        api.WaitForExit()
        Directory.Delete(Folder, True)
    End Sub
End Class
