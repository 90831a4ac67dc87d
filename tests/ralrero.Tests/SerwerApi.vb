Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' Stand-in serwera API (stubs/api, budowany razem z testami) na wolnym porcie 127.0.0.1,
''' ze świeżym plikiem SQLite i danymi startowymi (--seed); archiwum instalacyjne aktualizatora
''' (007) to folder\setup.zip. Program dociera do niego jak do serwera pośredniczącego
''' (http_proxy), pod swoim własnym adresem. Służy też testom aktualizatora.
''' </summary>
Public NotInheritable Class SerwerApi
    Implements IDisposable

    Public ReadOnly Proxy As String
    Friend ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "ralrero-tests-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly SetupZip As String = Path.Combine(folder, "setup.zip")
    Private ReadOnly api As Process

    Public Sub New()
        Directory.CreateDirectory(folder)
        Dim wolny As New TcpListener(IPAddress.Loopback, 0)
        wolny.Start()
        Dim port As Integer = CType(wolny.LocalEndpoint, IPEndPoint).Port
        wolny.Stop()
        Proxy = "http://127.0.0.1:" & port

        Dim info As New ProcessStartInfo("dotnet", String.Format("""{0}"" --urls={1} --Db=""{2}"" --SetupZip=""{3}"" --seed", Biblioteka(), Proxy, Path.Combine(folder, "api.db"), SetupZip))
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.RedirectStandardError = True
        api = Process.Start(info)
        api.BeginOutputReadLine()
        api.BeginErrorReadLine()
        For i As Integer = 1 To 300
            If api.HasExited Then Exit For
            Try
                Using New TcpClient("127.0.0.1", port)
                    Return
                End Using
            Catch ex As SocketException
                Thread.Sleep(100)
            End Try
        Next
        Throw New InvalidOperationException("Stand-in serwera API nie wystartował")
    End Sub

    ' <projekt>.dll stand-inu (net10.0) ze stubs/<folder_stubs>: obok testów (budowa z --artifacts-path)
    ' albo w stubs/<folder_stubs>/bin
    Friend Shared Function Biblioteka(Optional projekt As String = "RalreroApi", Optional folder_stubs As String = "api") As String
        Dim testy As String = Path.GetDirectoryName(GetType(SerwerApi).Assembly.Location)
        Dim obok As String = Path.Combine(testy, "..", "..", projekt, "debug", projekt & ".dll")
        If File.Exists(obok) Then Return obok
        Dim dir As String = testy
        Do Until File.Exists(Path.Combine(dir, "stubs", folder_stubs, projekt & ".csproj"))
            dir = Path.GetDirectoryName(dir)
        Loop
        Return Path.Combine(dir, "stubs", folder_stubs, "bin", "Debug", "net10.0", projekt & ".dll")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not api.HasExited Then api.Kill()
        api.WaitForExit()
        Directory.Delete(folder, True)
    End Sub
End Class
