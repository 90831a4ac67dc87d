Imports System.Diagnostics
Imports System.Linq

' One start of the updater (Driver.Main in a child process under mono) from its own copy of the
' program folder, the proxy pointing at the API stand-in and a fake xdg-open first on PATH that
' logs its arguments to xdg-open.log.
Public NotInheritable Class UpdaterRun
    Public ReadOnly Folder As String
    Public Output As New List(Of String)

    Public Sub New(root As String)
        Folder = Path.Combine(root, Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(Folder, "fake-bin"))
        Dim bin = Path.GetDirectoryName(GetType(UpdaterRun).Assembly.Location)
        For Each plik In Directory.GetFiles(bin)
            File.Copy(plik, Path.Combine(Folder, Path.GetFileName(plik)))
        Next
        Dim xdgOpen = Path.Combine(Folder, "fake-bin", "xdg-open")
        File.WriteAllText(xdgOpen, "#!/bin/sh" & vbLf & "echo ""$@"" >> """ & Path.Combine(Folder, "xdg-open.log") & """" & vbLf)
        Process.Start("chmod", "+x """ & xdgOpen & """").WaitForExit()
    End Sub

    Public Function Run(job As String, proxy As String) As UpdaterRun
        Dim info As New ProcessStartInfo("mono", "WindowsApplication1.Tests.dll")
        info.WorkingDirectory = Folder
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.EnvironmentVariables("UPDATER_JOB") = job
        info.EnvironmentVariables("http_proxy") = proxy
        info.EnvironmentVariables.Remove("no_proxy")
        info.EnvironmentVariables.Remove("NO_PROXY")
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        info.EnvironmentVariables("HOME") = Folder
        info.EnvironmentVariables("PATH") = Path.Combine(Folder, "fake-bin") & ":" & info.EnvironmentVariables("PATH")
        Using child = Process.Start(info)
            Output = child.StandardOutput.ReadToEnd().Split(ControlChars.Lf).Select(Function(l) l.TrimEnd(ControlChars.Cr)).ToList()
            If Not child.WaitForExit(60000) Then child.Kill()
        End Using
        Return Me
    End Function

    ' Message boxes shown, in order.
    Public Function Boxes() As List(Of String)
        Return Output.Where(Function(l) l.StartsWith("box: ")).Select(Function(l) l.Substring(5)).ToList()
    End Function
End Class
