' Exports and imports a session's attachment files between a local folder and a server, moving
' only files whose name is missing on the other side or whose MD5 differs. Both menu handlers take
' the session id from the clicked menu item's Tag. They build the local listing through
' pobierz_pliki, which hashes with MD5CalcFile, fetch the server listing through getURL, and move
' single files with wyslij_plik or pobierz_plik while driving the progress bar and status label on
' Form1. The module-level anuluj flag is shared by both handlers: anuluj_wysylanie sets it, and
' the loops check it before each listing line and clear it when they stop.
Imports System.Threading
Module eksport
    ''' <summary>
    ''' Cancel flag read by both transfer loops. It is set by anuluj_wysylanie, including when a
    ''' transfer dialog is cancelled, and reset to False by whichever loop stops on it so the next
    ''' run starts clear.
    ''' </summary>
    Dim anuluj As Boolean = False
    ''' <summary>
    ''' Asks for confirmation, then uploads each local file in the session folder that the server
    ''' lacks by name or holds with a different MD5, and ends with one summary message chosen by the
    ''' test code.
    ''' </summary>
    Sub synchronizuj(ByVal sender As Object, ByVal e As System.EventArgs)
        If (MessageBox.Show("Czy na pewno chcesz wyeksportować załączniki?", "Eksport załączników", System.Windows.Forms.MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes) Then
            Form1.bwProgress.Value = 0
            Form1.bwStatus.Text = "Trwa eksport załączników na serwer..."
            Form1.bwProgress.Visible = True
            Form1.bwStatus.Visible = True

            ' Tag holds the session id; the sender must be a ToolStripMenuItem or the cast throws.
            Dim sesja = CType(sender, ToolStripMenuItem).Tag ' id sesji
            Dim path_zalaczniki = My.Settings.zalaczniki & "\" & sesja
            Dim path_app = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) + "\ralreRo"
            Dim losowa_liczba_5_cyfr As Integer
            Randomize()
            losowa_liczba_5_cyfr = Int(Rnd() * 100000000)
            ' Export needs both the session folder and the application data folder to exist
            ' already; unlike import, it creates neither.
            If System.IO.Directory.Exists(path_zalaczniki) And System.IO.Directory.Exists(path_app) Then
                If System.IO.Directory.GetFiles(path_zalaczniki).Length > 0 Then

                    ' Server lines are split as name#size#md5 and local lines as
                    ' name#size#modified#md5, so the MD5 sits at index 2 on one side and at index
                    ' 3 on the other.
                    Dim pliki_na_serwerze As Object = getURL("/admin/getfiles_new.aspx", "id=" & sesja)
                    Dim pliki_lokalne As Object = pobierz_pliki(path_zalaczniki, sesja)
                    ' test picks the closing message: 0 when no server listing was split and
                    ' nothing was uploaded, 1 once the server listing was split, and 2 as soon as
                    ' any upload is attempted, whether or not it succeeds.
                    Dim test As Integer = 0
                    Dim pliki_wyslane As Integer = 0
                    Dim ilosc_plikow_na_serwerze As Integer = 0

                    ' pobierz_pliki ends every line with a line break, so a listing without one
                    ' has no files and the whole comparison is skipped.
                    If InStr(pliki_lokalne, vbCrLf) Then
                        pliki_lokalne = Split(pliki_lokalne, vbCrLf)
                        ' When the server listing has no line break it stays an unsplit string,
                        ' and the zero count below keeps the inner loop from walking its
                        ' characters.
                        If InStr(pliki_na_serwerze, vbCrLf) Then
                            pliki_na_serwerze = Split(pliki_na_serwerze, vbCrLf)
                            ilosc_plikow_na_serwerze = UBound(pliki_na_serwerze) + 1
                            test = 1
                        Else : ilosc_plikow_na_serwerze = 0
                        End If

                        ' Because of the trailing line break, the split gives one empty element
                        ' more than there are files; the status shows ilosc_plikow - 1 as the
                        ' total and the "#" check skips the empty element. Example: 3 files split
                        ' into 4 elements, so file 2 shows 2/3 with a progress value of
                        ' CInt(66.67) = 67. The split only happens on a line break, so the divisor
                        ' is at least 1.
                        Dim ilosc_plikow As Integer = UBound(pliki_lokalne) + 1
                        Dim nr_pliku As Integer = 0
                        For Each linia In pliki_lokalne
                            ' The flag is checked before each line, so a cancel takes effect only
                            ' after the current upload returns.
                            If Not anuluj Then
                                nr_pliku += 1
                                If nr_pliku > ilosc_plikow + 1 Then
                                    nr_pliku = ilosc_plikow + 1
                                End If
                                If InStr(linia, "#") Then

                                    Form1.bwProgress.Value = CInt((nr_pliku / (ilosc_plikow - 1)) * 100)
                                    Form1.bwStatus.Text = "Trwa eksport załączników na serwer " & nr_pliku & "/" & (ilosc_plikow - 1)
                                    Dim plik() = Split(linia, "#")
                                    Dim nazwa_pliku_local = plik(0)
                                    Dim rozmiar_pliku_local = plik(1)
                                    Dim data_modyfikacji_local As Date = plik(2)
                                    Dim md5_pliku_local = plik(3)
                                    Dim plik_aktualna_na_serwerze = True
                                    ' The first server entry with the same name settles the file:
                                    ' the same MD5 clears the upload flag and a different MD5
                                    ' leaves it set. A name found nowhere on the server also
                                    ' leaves it set.
                                    If ilosc_plikow_na_serwerze > 0 Then
                                        For Each e2 In pliki_na_serwerze
                                            If InStr(e2, "#") Then
                                                Dim plik2() = Split(e2, "#")
                                                Dim nazwa_pliku_serwer = plik2(0)
                                                If nazwa_pliku_serwer = nazwa_pliku_local Then
                                                    Dim rozmiar_pliku_serwer = plik2(1)
                                                    Dim md5_pliku_serwer = plik2(2)
                                                    If md5_pliku_local = md5_pliku_serwer Then
                                                        plik_aktualna_na_serwerze = False
                                                        Exit For
                                                    Else
                                                        Exit For
                                                    End If

                                                End If
                                            End If
                                        Next
                                    End If
                                    If plik_aktualna_na_serwerze = True Then
                                        test = 2
                                        ' Only uploads that return True are counted in the
                                        ' summary.
                                        If wyslij_plik(sesja, nazwa_pliku_local) Then pliki_wyslane = pliki_wyslane + 1
                                    End If

                                End If
                            Else
                                ' Clearing the flag before leaving lets the next export or import
                                ' run; the progress controls are hidden here because Exit Sub
                                ' skips the cleanup at the end.
                                anuluj = False
                                Form1.bwProgress.Visible = False
                                Form1.bwStatus.Visible = False
                                MsgBox("Eksport został anulowany.")
                                Exit Sub
                            End If
                        Next
                    End If
                    If test = 0 Then
                        MsgBox("Błąd nr 1. Brak załączników do wysłania. ")
                    ElseIf test = 1 Then
                        MsgBox("Wszystkie pliki na serwerze są aktualne.")
                    ElseIf test = 2 Then
                        MsgBox("Pomyślnie zaktualizowano " & pliki_wyslane & " plik(i)")
                    End If
                Else
                    MsgBox("Błąd nr 2. Brak załączników do wysłania.")
                End If
            Else : MsgBox("Błąd nr 3. Nie znaleziono folderu aplikacji w systemie. " & vbNewLine & "Eksport plików nie jest możliwy.")
            End If
            Form1.bwProgress.Visible = False
            Form1.bwStatus.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Sets the shared cancel flag; the running loop notices it on its next listing line.
    ''' </summary>
    Sub anuluj_wysylanie()
        anuluj = True
    End Sub
    ''' <summary>
    ''' Works like synchronizuj in the other direction: it downloads each server file that is
    ''' missing locally by name or whose local MD5 differs, creating the application and session
    ''' folders first if needed.
    ''' </summary>
    Sub importuj(ByVal sender As Object, ByVal e As System.EventArgs)

        If (MessageBox.Show("Czy na pewno chcesz zaimportować załączniki?", "Import załączników", System.Windows.Forms.MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes) Then
            Form1.bwProgress.Value = 0
            Form1.bwStatus.Text = "Trwa import załączników z serwera..."
            Form1.bwProgress.Visible = True
            Form1.bwStatus.Visible = True
            System.Threading.Thread.Sleep(100)
            Dim sesja = CType(sender, ToolStripMenuItem).Tag ' id sesji
            Dim path_zalaczniki = My.Settings.zalaczniki & "\" & sesja
            Dim path_app = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) + "\ralreRo"

            Dim losowa_liczba_5_cyfr As Integer
            Randomize()
            losowa_liczba_5_cyfr = Int(Rnd() * 100000000)

            ' Folder creation errors are swallowed; the Exists check below then decides whether
            ' the import can go on.
            Try

                If Not System.IO.Directory.Exists(path_app) Then
                    System.IO.Directory.CreateDirectory(path_app)
                End If
                If Not System.IO.Directory.Exists(path_zalaczniki) Then
                    System.IO.Directory.CreateDirectory(path_zalaczniki)
                End If
            Catch
            End Try
            If System.IO.Directory.Exists(path_zalaczniki) And System.IO.Directory.Exists(path_app) Then
                Dim pliki_na_serwerze As Object = getURL("/admin/getfiles_new.aspx", "id=" & sesja)
                Dim pliki_lokalne As Object = pobierz_pliki(path_zalaczniki, sesja)
                Dim test As Integer = 0
                Dim pliki_pobrane As Integer = 0
                Dim ilosc_plikow_na_serwerze As Integer = 0

                ' With no local files the listing stays an empty string. Iterating it below yields
                ' nothing, so every server file is treated as missing and downloaded.
                If InStr(pliki_lokalne, vbCrLf) Then
                    pliki_lokalne = Split(pliki_lokalne, vbCrLf)
                End If
                If InStr(pliki_na_serwerze, vbCrLf) Then
                    pliki_na_serwerze = Split(pliki_na_serwerze, vbCrLf)
                    ilosc_plikow_na_serwerze = UBound(pliki_na_serwerze) + 1
                    test = 1
                Else : ilosc_plikow_na_serwerze = 0
                End If

                ' The split happened only on a line break, so the count is at least 2 here and the
                ' divisor ilosc_plikow_na_serwerze - 1 never reaches zero. The total shown is one
                ' less than the split count, which matches a listing that ends with a line break.
                If ilosc_plikow_na_serwerze > 0 Then
                    Dim nr_pliku As Integer = 0
                    For Each e2 In pliki_na_serwerze
                        If Not anuluj Then
                            If InStr(e2, "#") Then
                                nr_pliku = nr_pliku + 1
                                Form1.bwProgress.Value = CInt((nr_pliku / (ilosc_plikow_na_serwerze - 1)) * 100)
                                Form1.bwStatus.Text = "Trwa import załączników z serwera " & nr_pliku & "/" & (ilosc_plikow_na_serwerze - 1)

                                Dim plik2() = Split(e2, "#")
                                Dim nazwa_pliku_serwer = plik2(0)
                                Dim rozmiar_pliku_serwer = plik2(1)
                                Dim md5_pliku_serwer = plik2(2)
                                Dim plik_aktualna_na_serwerze = True
                                If ilosc_plikow_na_serwerze > 0 Then
                                    ' The first local entry with the same name decides: an equal
                                    ' MD5 skips the download, while a different MD5 or no match
                                    ' downloads and overwrites.
                                    For Each linia In pliki_lokalne
                                        If InStr(linia, "#") Then
                                            Dim plik() = Split(linia, "#")
                                            Dim nazwa_pliku_local = plik(0)
                                            If nazwa_pliku_local = nazwa_pliku_serwer Then
                                                Dim rozmiar_pliku_local = plik(1)
                                                Dim data_modyfikacji_local As Date = plik(2)
                                                Dim md5_pliku_local = plik(3)

                                                If md5_pliku_serwer = md5_pliku_local Then
                                                    plik_aktualna_na_serwerze = False
                                                    Exit For
                                                Else
                                                    Exit For
                                                End If
                                            End If
                                        End If
                                    Next

                                End If
                                If plik_aktualna_na_serwerze = True Then
                                    test = 2
                                    If pobierz_plik(sesja, nazwa_pliku_serwer) Then pliki_pobrane = pliki_pobrane + 1
                                End If
                            End If


                        Else

                            Form1.bwProgress.Visible = False
                            Form1.bwStatus.Visible = False

                            MsgBox("Import został anulowany.")
                            anuluj = False
                            Exit Sub
                        End If
                    Next
                End If


                If test = 0 Then
                    MsgBox("Brak załączników do zaimportowania.")
                ElseIf test = 1 Then
                    MsgBox("Wszystkie pliki w aplikacji są aktualne.")
                ElseIf test = 2 Then
                    MsgBox("Pomyślnie zaimportowano " & pliki_pobrane & " plik(i)")
                End If
            Else
                MsgBox("Nie znaleziono folderu aplikacji w systemie. " & vbNewLine & "Import plików nie jest możliwy.")
            End If
            Form1.bwProgress.Visible = False
            Form1.bwStatus.Visible = False

        End If
    End Sub

    ''' <summary>
    ''' Sets the file's last-write time to the current local time; a missing file is left alone
    ''' without error.
    ''' </summary>
    Public Sub Touch(ByVal filename As String)
        If IO.File.Exists(filename) Then
            IO.File.SetLastWriteTime(filename, Now())
        End If
    End Sub
    ''' <summary>
    ''' Uploads one file from the session folder, with the session id, wersja_aplikacji, uid and
    ''' ukod placed in the query string. Any error other than a cancel shows a message naming the
    ''' file and returns False.
    ''' </summary>
    Private Function wyslij_plik(ByVal sesja As Integer, ByVal plik As String) As Boolean
        Try
            Dim plik_lokal As String = My.Settings.zalaczniki & "\" & sesja & "\" & plik
            ' showUI True shows the platform's progress dialog, whose Cancel raises
            ' OperationCanceledException; the last argument is the connection timeout in
            ' milliseconds.
            My.Computer.Network.UploadFile(plik_lokal, api_url & "/admin/upload_file.asp?id=" & sesja & "&v=" & wersja_aplikacji & "&uid=" & uid & "&ukod=" & ukod, "", "", True, 500000000)
        Catch ex As OperationCanceledException
            anuluj_wysylanie()
        Catch ex As Exception
            MsgBox("Wystąpił błąd podczas przesyłania pliku " & plik & vbNewLine & "Spróbuj ponownie.")
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Downloads one file named by the server listing into the session folder and returns False
    ''' after showing a message on any error other than a cancel.
    ''' </summary>
    Private Function pobierz_plik(ByVal sesja As Integer, ByVal plik As String) As Boolean
        Try
            ' The trailing separator makes the check stop at a folder boundary, so with a session
            ' folder "12" a path under "123" does not pass as being inside "12".
            Dim folder_sesji As String = IO.Path.GetFullPath(My.Settings.zalaczniki & "\" & sesja).TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
            Dim plik_lokal As String = My.Settings.zalaczniki & "\" & sesja & "\" & plik
            ' A name that resolves outside the session folder, such as one starting with ..\, is
            ' refused by throwing, and the general handler turns that into the error message and
            ' False.
            If Not IO.Path.GetFullPath(plik_lokal).StartsWith(folder_sesji, StringComparison.OrdinalIgnoreCase) Then
                Throw New ArgumentException(plik)
            End If
            ' The final True lets the download replace an existing local copy; as with upload,
            ' showUI True gives a cancellable dialog.
            My.Computer.Network.DownloadFile(api_url & "/zalaczniki/" & sesja & "/" & plik & "?dwnid=" & uid & "&ukod=" & ukod, plik_lokal, "", "", True, 500000000, True)
        Catch ex As OperationCanceledException
            anuluj_wysylanie()
        Catch ex As Exception
            MsgBox("Wystąpił błąd podczas importowania pliku " & plik & vbNewLine & "Spróbuj ponownie.")
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Returns a lowercase hex MD5 of the file's leading bytes. At most bufferLength bytes are read
    ''' into a buffer one element longer than the read count, so its last byte stays zero and is
    ''' hashed too. Example: a 10-byte file gives bfferLen 9, a 10-element buffer and 9 bytes read,
    ''' with the tenth left at zero; a 1 MB file hashes its first 100000 bytes plus one zero byte.
    ''' An empty file gives bfferLen -1, an empty array, and the MD5 of no data.
    ''' </summary>
    Public Function MD5CalcFile(ByVal filepath As String) As String
        ' odczyt 100000 bajtów na raz - można zmienić na większą lub mniejszą paczkę
        Dim bufferLength As Integer = 100000
        Using reader As New System.IO.FileStream(filepath, IO.FileMode.Open, IO.FileAccess.Read)
            ' CInt throws OverflowException for files longer than Integer.MaxValue bytes.
            Dim bfferLen As Integer = CInt(reader.Length)
            If bfferLen > bufferLength Then
                bfferLen = bufferLength
            Else : bfferLen = bfferLen - 1
            End If
            Dim buffer(bfferLen) As Byte
            Dim offset As Integer = 0
            ' Read may return fewer bytes than asked, so the loop repeats until the count is
            ' reached or the stream ends.
            Do While bfferLen > 0
                Dim bytesRead As Integer = reader.Read(buffer, offset, bfferLen)
                If bytesRead = 0 Then Exit Do
                offset += bytesRead
                bfferLen -= bytesRead
            Loop
            bfferLen = buffer.Length
            Using md5 As New System.Security.Cryptography.MD5CryptoServiceProvider()
                Return ByteArrayToString(md5.ComputeHash(buffer))
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Runs md5sums.exe from the application folder on the file and returns its entire standard
    ''' output as read, without parsing.
    ''' </summary>
    Public Function MD5CalcFile_old(ByVal filepath As String) As String
        Dim p As New System.Diagnostics.Process
        Dim exe_path = My.Application.Info.DirectoryPath & "\md5sums.exe"
        Dim s As New System.Diagnostics.ProcessStartInfo(exe_path, "  -u -e """ & filepath & "")
        s.UseShellExecute = False
        s.RedirectStandardOutput = True
        p.StartInfo = s
        p.Start()
        Dim sLog As String = ""
        Using stdoutM As System.IO.StreamReader = p.StandardOutput
            sLog = stdoutM.ReadToEnd()

        End Using
        Return sLog
    End Function
    ''' <summary>
    ''' Each byte becomes two hex digits, so 0xAB gives "ab" and a 16-byte MD5 hash yields 32
    ''' characters.
    ''' </summary>
    Private Function ByteArrayToString(ByVal arrInput() As Byte) As String
        ' funkcja konwertująca postać binarną sumy kontrolnej MD5 na czytelny
        ' ciąg tekstu
        Dim sb As New System.Text.StringBuilder(arrInput.Length * 2)
        For i As Integer = 0 To arrInput.Length - 1
            sb.Append(arrInput(i).ToString("X2"))
        Next
        Return sb.ToString.ToLower
    End Function
    ''' <summary>
    ''' Builds the local listing read by both transfer handlers: one name#length#last-write#md5 line
    ''' per file in the folder, each ending with a line break. Lines are added only while rc stays
    ''' True; otherwise the empty string is returned.
    ''' </summary>
    Private Function pobierz_pliki(ByVal source As String, ByVal sesja As Integer)
        Dim pliki As String = ""

        Dim dir As String = source
        Dim rc As Boolean = True

        If dir.Length = 0 Then
            rc = False
        Else
            If Not IO.Directory.Exists(dir) Then
                rc = False

            End If
        End If

        Dim pliki_tab() As String = IO.Directory.GetFiles(dir)
        Dim filePath As String
        Dim fileStream As IO.FileStream
        Dim fileMD5sum As String


        If rc Then
            For Each filePath In pliki_tab
                ' The hash is taken before the file is opened here. The stream only holds the file
                ' open while its line is appended, and Finally closes it even if building the line
                ' throws.
                fileMD5sum = MD5CalcFile(filePath)
                fileStream = IO.File.OpenRead(filePath)
                Try

                    pliki = pliki & IO.Path.GetFileName(filePath)
                    pliki = pliki & "#"
                    Dim F As New IO.FileInfo(filePath)
                    pliki = pliki & F.Length.ToString
                    pliki = pliki & "#"
                    ' LastWriteTime is written in the current culture's date format, and the
                    ' handlers convert it back to Date under that same culture.
                    pliki = pliki & F.LastWriteTime.ToString
                    pliki = pliki & "#"
                    pliki = pliki & fileMD5sum
                    ' vbNewLine is the CRLF the callers split on, and it ends the last line too.
                    pliki = pliki & vbNewLine

                Finally
                    fileStream.Close()
                End Try
            Next

            Return pliki
        Else

            Return pliki

        End If
    End Function

End Module
