' Stand-in for Process.Start of an address: Mono 6.8 cannot open a URL or document through
' the shell (Win32Exception), so an http(s) address goes to xdg-open; anything else is
' started by System.Diagnostics.Process as before.
Option Strict On
Option Explicit On

Friend NotInheritable Class Process
    Private Sub New()
    End Sub

    Public Shared Function Start(fileName As String) As System.Diagnostics.Process
        If fileName.StartsWith("http://", StringComparison.OrdinalIgnoreCase) OrElse fileName.StartsWith("https://", StringComparison.OrdinalIgnoreCase) Then
            Dim info As New System.Diagnostics.ProcessStartInfo("xdg-open", """" & fileName & """")
            info.UseShellExecute = False
            Return System.Diagnostics.Process.Start(info)
        End If
        Return System.Diagnostics.Process.Start(fileName)
    End Function
End Class
