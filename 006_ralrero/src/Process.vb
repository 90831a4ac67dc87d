' Stand-in for Process.Start of an address or a document: Mono cannot open those through the shell
' (Win32Exception), so with UseShellExecute an http(s) address or a file that is not a program goes
' to xdg-open; a program (.exe) starts as before. Start gives a Process as System.Diagnostics does,
' so "Dim p As Process = Process.Start(...)" and p.WaitForExit() keep working. A local path built
' with "\" (which Mono does not resolve) is turned into the platform's form first.
Friend Class Process
    Inherits System.Diagnostics.Process

    Public Shared Shadows Function Start(ByVal fileName As String) As Process
        Return Start(New ProcessStartInfo(fileName))
    End Function

    Public Shared Shadows Function Start(ByVal startInfo As ProcessStartInfo) As Process
        ' ścieżka lokalna zbudowana z "\" (np. folder programu & "\Record.exe") w postaci platformy
        If IO.Path.DirectorySeparatorChar <> "\"c AndAlso Not startInfo.FileName.Contains("://") Then startInfo.FileName = startInfo.FileName.Replace("\"c, IO.Path.DirectorySeparatorChar)
        If startInfo.UseShellExecute AndAlso Not startInfo.FileName.EndsWith(".exe", StringComparison.OrdinalIgnoreCase) Then
            startInfo = New ProcessStartInfo("xdg-open", """" & startInfo.FileName & """") With {.UseShellExecute = False}
        End If
        Dim proces As New Process()
        proces.StartInfo = startInfo
        CType(proces, System.Diagnostics.Process).Start()
        Return proces
    End Function
End Class
