Imports System.ComponentModel
Imports System.Web

''' <summary>
''' Załączniki punktów porządku obrad (pliki, linki, notatki, wypowiedzi), protokoły, folder notatek
''' i folder aplikacji. cm_pid, cm_zid, cm_typ i cm_nazwa_zalacznika ustawia strona posiedzenia
''' przed pokazaniem menu cm_punkt (punkt) albo ContextMenu (załącznik).
''' </summary>
Partial Public Class Form1

    ' typ załącznika zwykłego pliku
    Private Const typ_plik As Integer = 1

    ''' <summary>
    ''' Pliki dodawane w tle (bw) jako załączniki punktu.
    ''' </summary>
    Private Class zalaczniki_do_dodania
        ''' <summary>
        ''' Number of the agenda item that receives every file in the batch; it is sent to the
        ''' server unchanged for each file.
        ''' </summary>
        Public pid As Integer
        ''' <summary>
        ''' Full paths of the chosen files; their order sets the order of adding and of the progress
        ''' counter.
        ''' </summary>
        Public pliki() As String
    End Class

    Private Sub cm_punkt_zalacznik_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cm_punkt_zalacznik.Click
        ' Clearing the name keeps the dialog from offering the previous selection.
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' FileNames passes every selected path, or a one-element array when only one file was
            ' chosen.
            dodaj_zalaczniki(cm_pid, OpenFileDialog1.FileNames)
        End If
    End Sub

    ''' <summary>
    ''' Dodaje pliki jako załączniki punktu pid: w tle rejestruje każdy na serwerze, kopiuje go do
    ''' folderu załączników sesji pod nazwą nadaną przez serwer i wysyła tam; postęp na pasku stanu.
    ''' </summary>
    Public Sub dodaj_zalaczniki(ByVal pid As Integer, ByVal pliki() As String)
        ' While a batch is still being added, a new request is ignored rather than queued.
        If bw.IsBusy Then Exit Sub
        bwProgress.Value = 0
        bwStatus.Text = "Trwa dodawanie załączników..."
        bwProgress.Visible = True
        bwStatus.Visible = True
        ' The item number travels in the argument, so DoWork does not read cm_pid, which another
        ' context menu may change while the worker runs.
        bw.RunWorkerAsync(New zalaczniki_do_dodania With {.pid = pid, .pliki = pliki})
    End Sub

    ' Nie dotyka kontrolek: wynik to lista {nazwa, plik, pid, typ, zid} dodanych załączników.
    Private Sub bw_DoWork(ByVal sender As System.Object, ByVal e As DoWorkEventArgs) Handles bw.DoWork
        ' Runs on a background thread, so it only calls the server and the file system and reports
        ' back through ReportProgress and e.Result.
        Dim zadanie As zalaczniki_do_dodania = CType(e.Argument, zalaczniki_do_dodania)
        Dim dodane As New List(Of Object())
        For i As Integer = 0 To zadanie.pliki.Length - 1
            Dim plik As String = zadanie.pliki(i)
            Dim nazwa As String = IO.Path.GetFileNameWithoutExtension(plik)
            ' The extension is sent without its dot and in lower case, e.g. "Uchwala.PDF" gives
            ' nazwa "Uchwala" and roz "pdf".
            Dim roz As String = LCase(IO.Path.GetExtension(plik).TrimStart("."c))
            ' odpowiedź: ok#<nazwa pliku>#<folder sesji>, np. ok#912.pdf#43 (912 - numer załącznika)
            Dim wynik As String = getURL("/v3/dodaj_zalacznik.asp", "pid=" & zadanie.pid & "&typ=" & typ_plik & "&roz=" & roz & "&nazwa=" & HttpUtility.UrlEncode(nazwa))
            ' A file whose reply lacks "ok" or "#" is skipped without a message, but it still
            ' counts toward the progress.
            If InStr(wynik, "ok") <> 0 And InStr(wynik, "#") <> 0 Then
                Dim tab() As String = Split(wynik, "#")
                ' tab(2) is the session folder from the reply, e.g. reply ok#912.pdf#43 gives
                ' My.Settings.zalaczniki\43.
                Dim folder As String = My.Settings.zalaczniki & "\" & tab(2)
                IO.Directory.CreateDirectory(folder)
                ' The local copy is stored under the server's name, and an existing file with that
                ' name is overwritten.
                IO.File.Copy(plik, folder & "\" & tab(1), True)
                Using wc As New Net.WebClient()
                    ' The copy is uploaded, not the original. An exception here ends the whole
                    ' loop, and RunWorkerCompleted then shows only the error, so files already
                    ' added in this run are not passed to the page.
                    wc.UploadFile(api_url & "/admin/upload_file.asp?id=" & tab(2) & "&v=" & wersja_aplikacji & "&uid=" & uid & "&ukod=" & ukod, folder & "\" & tab(1))
                End Using
                ' zid is the numeric start of the server file name, e.g. Val("912.pdf") = 912.
                dodane.Add(New Object() {nazwa, tab(1), zadanie.pid, typ_plik, CInt(Val(tab(1)))})
            End If
            ' "/" is floating division, so after 2 of 3 files the value is 66.67, which CInt
            ' rounds to 67. The last file always gives 100.
            bw.ReportProgress(CInt((i + 1) / zadanie.pliki.Length * 100), (i + 1) & "/" & zadanie.pliki.Length)
        Next
        e.Result = dodane
    End Sub

    Private Sub bw_ProgressChanged(ByVal sender As System.Object, ByVal e As ProgressChangedEventArgs) Handles bw.ProgressChanged
        ' Raised on the UI thread, so the status bar can be updated here.
        bwProgress.Value = e.ProgressPercentage
        bwStatus.Text = "Trwa dodawanie załączników " & CStr(e.UserState)
    End Sub

    Private Sub bw_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
        ' The bar is hidden before the error check, so it also disappears after a failure.
        bwProgress.Visible = False
        bwStatus.Visible = False
        If e.Error IsNot Nothing Then
            MsgBox("Wystąpił błąd podczas dodawania załącznika." & vbNewLine & e.Error.Message, MsgBoxStyle.Critical, "Błąd")
            Exit Sub
        End If
        ' Each array becomes the arguments of the page's dodaj_zalacznik script, in the order
        ' nazwa, plik, pid, typ, zid.
        For Each zalacznik As Object() In CType(e.Result, List(Of Object()))
            wywolaj_skrypt(browser, "dodaj_zalacznik", zalacznik)
        Next
    End Sub

    Private Sub cm_punkt_notatka_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cm_punkt_notatka.Click
        edytor.otwieracz = 1
        edytor.nowy_punkt(cm_pid)
    End Sub

    Private Sub cm_punkt_link_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cm_punkt_link.Click
        dodajlink.cm_pid = cm_pid
        ' Zero here, while cmenu_edytuj_link_Click passes the current cm_zid, so the same dialog
        ' both adds and edits a link.
        dodajlink.cm_zid = 0
        dodajlink.otwieracz = 1
        dodajlink.ShowDialog()
    End Sub

    Private Sub cm_punkt_wypowiedz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cm_punkt_wypowiedz.Click
        edytor_wypowiedzi.punkt = cm_pid
        ' Zero identifies a new statement for the agenda item, not an existing one.
        edytor_wypowiedzi.wypowiedz_id = 0
        edytor_wypowiedzi.otwieracz = 1
        edytor_wypowiedzi.Show()
    End Sub

    Private Sub cm_punkt_zakonczony_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cm_punkt_zakonczony.Click
        ' The page marks the item only when the server reply contains "ok".
        If InStr(getURL("/v7/punkt_zakonczony.asp", "pid=" & cm_pid), "ok") <> 0 Then
            wywolaj_skrypt(browser, "punkt_zakonczony", cm_pid)
        Else
            MsgBox("Nie udało się oznaczyć punktu jako zakończonego. Spróbuj ponownie.")
        End If
    End Sub

    ''' <summary>
    ''' Kopiowanie załączników punktu do innych punktów posiedzenia.
    ''' </summary>
    Private Sub cm_punkt_ustawienia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cm_punkt_ustawienia.Click
        kopiuj_punkt.pid = cm_pid
        ' The open session supplies the other agenda items that the attachments can be copied to.
        kopiuj_punkt.sid = aktywna_sesja
        kopiuj_punkt.ShowDialog()
    End Sub

    Private Sub cmenu_zmien_nazwe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmenu_zmien_nazwe.Click
        zalacznik_nazwa.zid = cm_zid
        zalacznik_nazwa.otwieracz = 1
        zalacznik_nazwa.ShowDialog()
    End Sub

    Private Sub cmenu_edytuj_link_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmenu_edytuj_link.Click
        dodajlink.cm_zid = cm_zid
        dodajlink.cm_pid = cm_pid
        dodajlink.otwieracz = 1
        dodajlink.ShowDialog()
    End Sub

    Private Sub cmenu_usun_zalacznik_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmenu_usun_zalacznik.Click
        ' The server is called only after the user answers Yes.
        If MessageBox.Show("Czy na pewno chcesz usunąć załącznik " & cm_nazwa_zalacznika & "?", "Usuwanie załącznika", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            If InStr(getURL("/v3/usun_zalacznik.asp", "zid=" & cm_zid), "ok") <> 0 Then
                wywolaj_skrypt(browser, "usun_zalacznik", cm_zid)
            Else
                MsgBox("Usunięcie załącznika nie powiodło się. Spróbuj ponownie.")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Wysyłanie dokumentów (PDF) faksem do kontaktów zaznaczonych w zarządzaniu kontaktami.
    ''' </summary>
    Private Sub wyslijdokumenty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles wyslijdokumenty.Click
        efax.Show()
    End Sub

    Private Sub dokumentyprzeslane_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dokumentyprzeslane.Click
        archiwum_fax.Show()
    End Sub

    Private Sub ProtokółZPosiedzeniaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProtokółZPosiedzeniaToolStripMenuItem.Click
        ' Uses the open session, not the one stored in the context menu's Tag.
        protokoly.numer_posiedzenia = aktywna_sesja
        protokoly.Show()
    End Sub

    Private Sub UstawFolderNotatekToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UstawFolderNotatekToolStripMenuItem.Click
        ' The dialog starts at the current notes folder. The new choice is saved at once, so it
        ' persists after the application closes.
        FolderBrowserDialog1.SelectedPath = My.Settings.notatki
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            My.Settings.notatki = FolderBrowserDialog1.SelectedPath
            My.Settings.Save()
        End If
    End Sub

    Private Sub PokażFolderAplikacjiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PokażFolderAplikacjiToolStripMenuItem.Click
        ' Opens the folder in which the executable is located.
        Process.Start(My.Application.Info.DirectoryPath)
    End Sub

End Class
