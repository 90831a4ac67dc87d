' Packs the top-level files of a folder into a zip archive under a folder named after the session
' number, and extracts an archive into a destination path. Packing is Shared while unpacking needs
' an instance. Both methods stream through fixed buffers and close their streams in Finally
' blocks.
Imports System
Imports System.IO
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip

Public Class pakowanie

    Shared Sub spakuj(ByVal source As String, ByVal output As String, ByVal sesja As Integer)

        ' Empty or missing paths end the call without any error, and only files directly in source
        ' are packed, not subfolders.
        If source.Length = 0 OrElse Not Directory.Exists(source) Then Return
        If output.Length = 0 Then Return

        Dim files As String() = Directory.GetFiles(source)

        Dim us As ZipOutputStream = New ZipOutputStream(File.Create(output))

        Try
            ' Ustawienie poziomu kompresji. Przy większych kompresjach, zużycie zasobów
            ' w trakcie pakowania jak i odpakowywania jest większe.
            us.SetLevel(9)
            Dim tempo As String
            ' A VB upper bound of 4096 gives a 4097-byte buffer.
            Dim buffer As Byte() = New Byte(4096) {}

            For Each tempo In files

                Dim fs As FileStream = File.OpenRead(tempo)

                Try

                    ' For session 5 and file a.txt, the entry name is 5\a.txt.
                    Dim entry As ZipEntry = New ZipEntry(CStr(sesja) + "\" + Path.GetFileName(tempo))

                    entry.DateTime = File.GetLastWriteTime(tempo)
                    entry.Size = fs.Length
                    us.PutNextEntry(entry)
                    ICSharpCode.SharpZipLib.Core.StreamUtils.Copy(fs, us, buffer)

                Finally

                    fs.Close()

                End Try

            Next

            ' Finish writes the archive's central directory, so it must run before Close.
            us.Finish()

        Finally

            us.Close()

        End Try

    End Sub

    Public Sub rozpakuj(ByVal plik As String, ByVal katalog_docelowy As String)

        Dim source As String = plik
        Dim destination As String = katalog_docelowy

        Dim s As New ZipInputStream(File.OpenRead(source))
        Dim fs As FileStream
        Dim zipEntry As ZipEntry

        Dim buffer As Byte() = New Byte(2047) {}
        Dim size As Integer

        ' Appending "_" keeps a trailing separator from being dropped. For C:\out\ this gives
        ' C:\out\_, then root C:\out, then C:\out\ on the next line.
        Dim root As String = Path.GetDirectoryName(Path.GetFullPath(destination + "_"))
        If Not root.EndsWith(Path.DirectorySeparatorChar.ToString()) Then root += Path.DirectorySeparatorChar
        Dim target As String

        Try
            Do
                zipEntry = s.GetNextEntry()
                If zipEntry Is Nothing Then Exit Do
                If zipEntry.IsDirectory Then Continue Do

                ' The entry name is appended directly to destination, so destination should end
                ' with a separator.
                target = Path.GetFullPath(destination + zipEntry.Name)
                ' Any entry that resolves outside root is skipped silently.
                If Not target.StartsWith(root, StringComparison.OrdinalIgnoreCase) Then Continue Do

                Directory.CreateDirectory(Path.GetDirectoryName(target))
                fs = File.Create(target, 2048)
                Try
                    Do
                        ' Read returns 0 at the end of the current entry, not the end of the
                        ' archive.
                        size = s.Read(buffer, 0, 2048)

                        If (size = 0) Then
                            Exit Do
                        End If

                        fs.Write(buffer, 0, size)
                    Loop
                Finally
                    fs.Close()
                End Try
            Loop
        Finally
            s.Close()
        End Try

    End Sub
End Class
