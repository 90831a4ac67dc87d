Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit
Imports ralrero

''' <summary>
''' Załączniki punktów (link, ustawienia, notatka, wypowiedź, nowy plik, kopiowanie, usuwanie),
''' eksport i import folderu załączników sesji, protokół i repozytorium: przez menu Form1 i okna
''' programu, na stand-inie serwera API z danymi startowymi (sesja 101 z punktami 501-504,
''' posiedzenie komisji 102). Strony posiedzenia w przeglądarce nie ma (brak silnika WebBrowser
''' pod Mono), więc okna, które ją odświeżają po zapisie (Form1.browser.Document), kończą się
''' wyjątkiem NullReferenceException już po zapisie na serwerze.
''' </summary>
<Collection("globalne")>
Public Class ZalacznikiTests
    Inherits Wspolne

    ''' <summary>
    ''' Keeps the synchronization context the thread had before the constructor replaced it, so that
    ''' Dispose can put it back and later tests on the same thread do not inherit the Windows Forms
    ''' context.
    ''' </summary>
    Private ReadOnly poprzedni_kontekst As SynchronizationContext = SynchronizationContext.Current
    ''' <summary>
    ''' A separate folder for each test object under the temp directory. The Guid in "N" format (32
    ''' hex digits, no dashes) keeps runs apart. It holds the attachment, notes and config folders
    ''' and the source files that tests pick. Dispose removes it, with everything in it, only if a
    ''' test created it.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "ralrero-zalaczniki-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The attachment and notes folder settings from before the constructor redirects them. Index 0
    ''' is zalaczniki and index 1 is notatki; Dispose and the folder-dialog test restore them in
    ''' that order.
    ''' </summary>
    Private ReadOnly poprzednie_foldery() As String = {Global.ralrero.My.MySettings.Default.zalaczniki, Global.ralrero.My.MySettings.Default.notatki}
    Private ReadOnly f As Form1

    ''' <summary>
    ''' The folder settings, XDG_CONFIG_HOME and the synchronization context all have to be in place
    ''' before the main window is shown and logs in. For that reason the base constructor is told to
    ''' skip its own login.
    ''' </summary>
    Public Sub New(serwer As SerwerApi)
        ' False makes the base reset global state, set the proxy and start the watchdog, but
        ' leaves showing the main window and logging in to this constructor.
        MyBase.New(serwer, False)
        ' Only the in-memory settings change here. Nothing calls Save, so restoring the values in
        ' Dispose is enough, unless the program itself saves the settings during a test.
        Global.ralrero.My.MySettings.Default.zalaczniki = Path.Combine(folder, "zalaczniki")
        Global.ralrero.My.MySettings.Default.notatki = Path.Combine(folder, "notatki")
        ' %APPDATA% programu (eksport wymaga w nim folderu ralreRo)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(folder, "config"))
        ' jak w działającym programie: BackgroundWorker kończy pracę w wątku okien
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())

        ' Form1 comes from My.Forms. It is the same default instance whose field Zamknij_okna
        ' clears both in the base constructor and in Dispose, so each test gets a new main window.
        f = Okna.Form1
        f.Show()
        Zaloguj("sekretarz", "sesja2024")
        ' Processes the messages queued by showing the window and by the login click before a test
        ' starts using menus and context-menu state.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Reads the attachment folder setting each time it is called, so it follows the value the
    ''' constructor set. For example, Sciezka("101", "903.pdf") gives
    ''' &lt;folder&gt;/zalaczniki/101/903.pdf.
    ''' </summary>
    Private Function Sciezka(ParamArray czesci() As String) As String
        Return Path.Combine({Global.ralrero.My.MySettings.Default.zalaczniki}.Concat(czesci).ToArray())
    End Function

    <Fact>
    Public Sub EditLink_FromTheAttachmentMenu_LoadsAndSavesTheLink()
        ' Sets the attachment id that the context-menu items act on, as the page does before it
        ' opens the attachment menu.
        f.cm_zid = 901
        Dim wczytana As String = Nothing
        Dim bledy As New List(Of Exception)
        Z_oknami(Sub() f.cmenu_edytuj_link.PerformClick(), New Dictionary(Of Type, Action(Of Form)) From {
            {GetType(dodajlink), Sub(o)
                                      Dim okno = CType(o, dodajlink)
                                      wczytana = okno.nazwa.Text & " " & okno.url.Text
                                      okno.nazwa.Text = "Transmisja sesji na żywo"
                                      okno.OK_Button.PerformClick()
                                  End Sub}}, bledy)

        Assert.Equal("Transmisja sesji http://przyklad.pl/transmisja", wczytana)
        ' The save reaches the server before the page refresh fails. That failure is thrown inside
        ' the window action, so Z_oknami collects exactly one exception instead of the test
        ' failing.
        Assert.IsType(Of NullReferenceException)(Assert.Single(bledy))
        ' The server's answer is checked line by line. The name has changed, while the URL and
        ' point 501 are unchanged.
        Assert.Equal("ok" & vbCrLf & "Transmisja sesji na żywo" & vbCrLf & "http://przyklad.pl/transmisja" & vbCrLf & "501" & vbCrLf & "1", getURL("/pobierz_link.asp", "zid=901"))
    End Sub

    <Fact>
    Public Sub NewLink_FromThePointMenuOpenedByThePage_IsAddedToThePoint()
        ' jak strona posiedzenia (window.external)
        f.pokaz_menu_punktu(502)
        ' pokaz_menu_punktu has to make the point menu visible before its items are clicked. This
        ' is the entry point the page uses through window.external.
        Assert.True(f.cm_punkt.Visible)
        Dim poczatkowy As String = Nothing
        Dim bledy As New List(Of Exception)
        Z_oknami(Sub() f.cm_punkt_link.PerformClick(), New Dictionary(Of Type, Action(Of Form)) From {
            {GetType(dodajlink), Sub(o)
                                      Dim okno = CType(o, dodajlink)
                                      poczatkowy = okno.nazwa.Text & okno.url.Text
                                      okno.nazwa.Text = "Nagranie obrad"
                                      okno.url.Text = "http://przyklad.pl/nagranie"
                                      okno.OK_Button.PerformClick()
                                  End Sub}}, bledy)

        Assert.Equal("http://", poczatkowy)
        Assert.IsType(Of NullReferenceException)(Assert.Single(bledy))
        ' Z_bazy joins the columns with "|". One row with point 502 and the new name confirms that
        ' the link was attached to the point the menu was opened for.
        Assert.Equal("502|2|Nagranie obrad|0", Z_bazy("SELECT pid, typ, name, public FROM attachments WHERE url = 'http://przyklad.pl/nagranie'"))
    End Sub

    <Fact>
    Public Sub FinishPoint_FromThePointMenu_IsMarkedOnTheServer()
        f.cm_pid = 503

        ' The call has no window actions. An empty result means no message box appeared at all
        ' while the point was marked.
        Assert.Empty(Z_oknami(Sub() f.cm_punkt_zakonczony.PerformClick()))
        ' Z_bazy returns every row of the table, so this also shows that exactly one point was
        ' marked. uid is the global set by the login in the constructor.
        Assert.Equal("503|" & uid, Z_bazy("SELECT pid, uid FROM finished_points"))
    End Sub

    <Fact>
    Public Sub AttachmentSettings_RenameAndPublic_AreSavedOnTheServer()
        f.cm_zid = 902
        Dim czas As String = Nothing
        Dim bledy As New List(Of Exception)
        Z_oknami(Sub() f.cmenu_zmien_nazwe.PerformClick(), New Dictionary(Of Type, Action(Of Form)) From {
            {GetType(zalacznik_nazwa), Sub(o)
                                            Dim okno = CType(o, zalacznik_nazwa)
                                            czas = okno.czas_dodania.Text
                                            okno.nazwa.Text = "Projekt uchwały budżetowej na 2027"
                                            okno.c_publiczny.Checked = True
                                            okno.OK_Button.PerformClick()
                                        End Sub}}, bledy)

        ' The time added is read from the dialog before it is edited. This shows that the dialog
        ' loads the attachment's stored settings from the server.
        Assert.Equal("2026-12-10 09:05:00", czas)
        Assert.IsType(Of NullReferenceException)(Assert.Single(bledy))
        Assert.Equal("1" & vbCrLf & "1" & vbCrLf & "Projekt uchwały budżetowej na 2027" & vbCrLf & "2026-12-10 09:05:00", getURL("/v3/pobierz_ustawienia_zalacznika.asp", "id=902"))
    End Sub

    <Fact>
    Public Sub Note_OnAPoint_IsRegisteredOnTheServer_AndKeptUnderTheNotesFolder()
        f.cm_pid = 501
        f.cm_punkt_notatka.PerformClick()
        Dim edytor As edytor = Okna.edytor
        ' The editor's title is built from the point's name and its session. This shows that the
        ' note is tied to the point chosen by cm_pid.
        Assert.StartsWith("Nowa notatka do punktu Otwarcie sesji i stwierdzenie prawomocności obrad (Sesja nr XII z dnia", edytor.Text)

        ' zapis bez odświeżania strony posiedzenia, której pod Mono nie ma
        edytor.otwieracz = 0
        edytor.tytul.Text = "Uwagi do otwarcia"
        ' (RichTextBox Mono zapisuje RTF bez polskich liter, stąd treść bez nich)
        edytor.rtb.Text = "Sprawdzic kworum przed otwarciem."
        ' The result list is compared whole, so the save has to produce exactly this one message
        ' box and no others.
        Assert.Equal({"Zapis zakończony pomyślnie."}, Z_oknami(Sub() edytor.m_save.PerformClick()))

        ' The note is stored under a subfolder named after the session (101) of point 501.
        ' Assert.Single also requires exactly one file there.
        Dim plik As String = Assert.Single(Directory.GetFiles(Path.Combine(Global.ralrero.My.MySettings.Default.notatki, "101")))
        ' The file name without its extension is the note id the server knows. That id is used to
        ' read the note's registration back.
        Dim nid As String = Path.GetFileNameWithoutExtension(plik)
        Assert.EndsWith(",Uwagi do otwarcia,Otwarcie sesji i stwierdzenie prawomocności obrad,1", getURL("/otworz_zalacznik.asp", "zid=" & nid))
        Using rtb As New RichTextBox()
            rtb.LoadFile(plik)
            ' Reloading the file through a new RichTextBox checks the saved RTF content. TrimEnd
            ' drops any trailing line break the round trip adds.
            Assert.Equal("Sprawdzic kworum przed otwarciem.", rtb.Text.TrimEnd())
        End Using
    End Sub

    <Fact>
    Public Sub Note_WithoutText_IsNotSaved()
        f.cm_pid = 502
        f.cm_punkt_notatka.PerformClick()
        Okna.edytor.tytul.Text = "Pusta notatka"

        Assert.Equal({"Brak tekstu notatki."}, Z_oknami(Sub() Okna.edytor.m_save.PerformClick()))
        ' The validation message comes before anything is written to disk, so the notes folder is
        ' never even created.
        Assert.False(Directory.Exists(Global.ralrero.My.MySettings.Default.notatki))
    End Sub

    <Fact>
    Public Sub Speech_OnAPoint_IsSavedOnTheServer()
        f.cm_pid = 502
        f.cm_punkt_wypowiedz.PerformClick()
        Okna.edytor_wypowiedzi.wypowiedz.Text = "Wnoszę o zmianę porządku obrad."

        ' No message box is expected, so the click runs directly. The save succeeds before the
        ' page refresh throws.
        Assert.Throws(Of NullReferenceException)(Sub() Okna.edytor_wypowiedzi.Button2.PerformClick())
        ' wypowiedz_id is filled in by the save, and the test reads the speech back from the
        ' server with it.
        Assert.Equal("Wnoszę o zmianę porządku obrad.", getURL("/v3/otworz_wypowiedz.asp", "pid=502&id=" & Okna.edytor_wypowiedzi.wypowiedz_id))
    End Sub

    <Fact>
    Public Sub NewAttachment_IsRegistered_CopiedToTheSessionFolder_AndSentWithTheClientsMd5()
        Directory.CreateDirectory(folder)
        Dim zrodlo As String = Path.Combine(folder, "opinia.txt")
        File.WriteAllText(zrodlo, "Opinia komisji: pozytywna.")

        f.cm_pid = 503
        ' Wybor_pliku answers the file dialog opened by the menu item. The actual upload then
        ' continues in the BackgroundWorker bw.
        Z_oknami(Sub() f.cm_punkt_zalacznik.PerformClick(), Wybor_pliku(f.OpenFileDialog1, zrodlo))
        Dim koniec As Date = Now.AddSeconds(30)
        ' Pumps messages until the worker finishes or 30 s pass. Its completion is posted to this
        ' thread through the WindowsFormsSynchronizationContext set in the constructor, so without
        ' DoEvents it would never run.
        Do While f.bw.IsBusy AndAlso Now < koniec
            Application.DoEvents()
            Thread.Sleep(20)
        Loop

        ' Rows use "###" as the separator. Only the row for the new file is picked, because the
        ' point may list other attachments.
        Dim wiersz As String = Assert.Single(Split(getURL("/v5/pobierz_pliki_do_punktu.asp", "id=503"), vbCrLf), Function(w) w.Contains("###opinia###"))
        ' Field 5 is the file name the program generated for the stored copy. The expected row and
        ' the copy's path are built from it.
        Dim plik As String = Split(wiersz, "###")(5)
        Assert.Equal("1###0###0###txt###opinia###" & plik, wiersz)
        Dim kopia As String = Sciezka("101", plik)
        Assert.Equal("Opinia komisji: pozytywna.", File.ReadAllText(kopia))
        ' The listing line is name#length#MD5 followed by CRLF. Matching it shows the server
        ' received the size and the hash the client computed from the copy.
        Assert.Contains(plik & "#" & New FileInfo(kopia).Length & "#" & eksport.MD5CalcFile(kopia) & vbCrLf, getURL("/admin/getfiles_new.aspx", "id=101"))
        ' The progress bar must be hidden again once the worker has completed.
        Assert.False(f.bwProgress.Visible)
    End Sub

    <Fact>
    Public Sub CopyPoint_CopiesItsFilesToTheChosenPoint()
        ' The attachment file has to exist locally in session folder 101, because copying
        ' duplicates the local file.
        Directory.CreateDirectory(Sciezka("101"))
        File.WriteAllText(Sciezka("101", "903.pdf"), "%PDF-1.4 wniosek")
        f.cm_pid = 504
        ' The copy reads the active session from this global, so it must match the session folder
        ' prepared above.
        aktywna_sesja = 101
        Dim komunikaty = Z_oknami(Sub() f.cm_punkt_ustawienia.PerformClick(), New Dictionary(Of Type, Action(Of Form)) From {
            {GetType(kopiuj_punkt), Sub(o)
                                         ' jak strona /v5/fileexporter.asp po zaznaczeniu punktu 502
                                         CType(o, kopiuj_punkt).kopiuj_zalaczniki("502", 504, 101)
                                     End Sub}})

        Assert.Equal({"Kopiowanie zakończone"}, komunikaty)
        ' The server's reply ends with CRLF, which leaves an empty last element. Filtering it out
        ' lets Assert.Single demand exactly one attachment on point 502.
        Dim wiersz() As String = Split(Assert.Single(Split(getURL("/v5/pobierz_pliki_do_punktu.asp", "id=502"), vbCrLf), Function(w) w <> ""), "###")
        Assert.Equal("1###0###0###pdf###Wniosek mieszkańców", String.Join("###", wiersz.Take(5)))
        ' The copied file gets a new name but the same content as 903.pdf.
        Assert.Equal("%PDF-1.4 wniosek", File.ReadAllText(Sciezka("101", wiersz(5))))
    End Sub

    <Fact>
    Public Sub DeleteAttachment_AfterConfirmation_RemovesItFromTheServer()
        ' The attachment menu is opened with the arguments the page passes: point, attachment id,
        ' a flag and the displayed name.
        f.pokaz_menu_zalacznika(501, 904, 1, "Zaproszenie na sesję")

        Assert.Equal({"Czy na pewno chcesz usunąć załącznik Zaproszenie na sesję?"}, Z_oknami(Sub() f.cmenu_usun_zalacznik.PerformClick()))
        ' Once the confirmation gets the default Yes answer, the server no longer knows the
        ' attachment id and answers "error".
        Assert.Equal("error", getURL("/v3/pobierz_ustawienia_zalacznika.asp", "id=904"))
    End Sub

    <Fact>
    Public Sub ExportAndImport_OfTheSessionFolder_CompareFilesByTheClientsMd5()
        Directory.CreateDirectory(Path.Combine(folder, "config", "ralreRo"))
        Directory.CreateDirectory(Sciezka("102"))
        ' 150000 bytes drawn from a Random seeded with 7, so the content is the same on every run
        ' and the imported copy can be compared byte for byte.
        Dim dane(149999) As Byte
        Dim los As New Random(7)
        los.NextBytes(dane)
        File.WriteAllBytes(Sciezka("102", "opinia.pdf"), dane)
        ' Find with False searches only the direct children of the committees menu. The TypeOf
        ' check comes before CInt so that items with other tags are skipped, not cast.
        Dim posiedzenie = CType(CType(f.menu_komisje.DropDownItems.Find("grupa4", False)(0), ToolStripMenuItem).DropDownItems.Cast(Of ToolStripItem)().First(Function(p) TypeOf p.Tag Is Integer AndAlso CInt(p.Tag) = 102), ToolStripMenuItem)
        Dim eksportuj = posiedzenie.DropDownItems.Cast(Of ToolStripItem)().First(Function(p) p.Text = "Eksportuj załączniki na serwer")
        Dim importuj = posiedzenie.DropDownItems.Cast(Of ToolStripItem)().First(Function(p) p.Text = "Pobierz załączniki z serwera")

        Assert.Equal({"Czy na pewno chcesz wyeksportować załączniki?", "Pomyślnie zaktualizowano 1 plik(i)"}, Z_oknami(Sub() eksportuj.PerformClick()))
        ' The second export finds the server copy's MD5 equal to the local one, so it uploads
        ' nothing.
        Assert.Equal("Wszystkie pliki na serwerze są aktualne.", Z_oknami(Sub() eksportuj.PerformClick()).Last())

        File.Delete(Sciezka("102", "opinia.pdf"))
        ' The local file is deleted first, so the import has to download it again. The assert that
        ' follows checks that every byte matches.
        Assert.Equal({"Czy na pewno chcesz zaimportować załączniki?", "Pomyślnie zaimportowano 1 plik(i)"}, Z_oknami(Sub() importuj.PerformClick()))
        Assert.Equal(dane, File.ReadAllBytes(Sciezka("102", "opinia.pdf")))
    End Sub

    <Fact>
    Public Sub Minutes_OfTheSession_OpenTheirPage_AndRenameAFile()
        aktywna_sesja = 101
        f.ProtokółZPosiedzeniaToolStripMenuItem.PerformClick()
        ' The minutes window takes its session number from aktywna_sesja, which is set just before
        ' the menu click.
        Assert.Equal(101, Okna.protokoly.numer_posiedzenia)

        ' jak strona protokołu: zmien_nazwe(numer, nazwa, kod)
        Z_oknami(Sub() Okna.protokoly.zmien_nazwe(1, "protokol_sesji_12.pdf", "a1b2c3d4e5f6"), New Dictionary(Of Type, Action(Of Form)) From {
            {GetType(protokol_nazwa), Sub(o)
                                           CType(o, protokol_nazwa).TextBox1.Text = "Protokół z XII sesji"
                                           CType(o, protokol_nazwa).OK_Button.PerformClick()
                                       End Sub}})

        ' HtmlDecode lets entity-encoded characters on the page compare as plain text.
        Assert.Contains("Protokół z XII sesji", Net.WebUtility.HtmlDecode(Pobierz(adres_strony("/v4/protokol.asp", "sid=101"))))
    End Sub

    <Fact>
    Public Sub Minutes_AddedFile_IsUploadedAndListedOnTheirPage()
        Directory.CreateDirectory(folder)
        Dim plik As String = Path.Combine(folder, "protokol_komisji_5.pdf")
        File.WriteAllText(plik, "%PDF-1.4 protokol")
        aktywna_sesja = 102
        f.ProtokółZPosiedzeniaToolStripMenuItem.PerformClick()

        Z_oknami(Sub() Okna.protokoly.OK_Button.PerformClick(), Wybor_pliku(Okna.protokoly.OpenFileDialog1, plik))
        Dim koniec As Date = Now.AddSeconds(30)
        ' The upload finishes asynchronously. It is treated as done when Cancel_Button is enabled
        ' again, with a 30 s limit.
        Do Until Okna.protokoly.Cancel_Button.Enabled OrElse Now > koniec
            Application.DoEvents()
            Thread.Sleep(20)
        Loop

        Dim strona As String = Pobierz(adres_strony("/v4/protokol.asp", "sid=102"))
        Assert.Contains("<li>Protokół: ", strona)
        Assert.Contains(">protokol_komisji_5.pdf</a>", strona)
    End Sub

    <Fact>
    Public Sub Repository_AddedDocument_IsUploadedAndListed()
        Directory.CreateDirectory(folder)
        Dim plik As String = Path.Combine(folder, "regulamin_rady.pdf")
        File.WriteAllText(plik, "%PDF-1.4 regulamin")

        Dim w_oknach = Wybor_pliku(Okna.pliki.OpenFileDialog1, plik)
        ' Clicking Button1 in the repository window opens its file dialog, which the DialogForm
        ' entry from Wybor_pliku then answers.
        w_oknach.Add(GetType(pliki), Sub(o) CType(o, pliki).Button1.PerformClick())
        Z_oknami(Sub() f.RepozytoriumToolStripMenuItem.PerformClick(), w_oknach)

        ' The page lists the document under its file name without the extension.
        Assert.Contains(">regulamin_rady</a>", Pobierz(adres_strony("/v11/repozytorium.asp", "")))
    End Sub

    <Fact>
    Public Sub Repository_OpensItsPage_AndRenamesADocument()
        Z_oknami(Sub() f.RepozytoriumToolStripMenuItem.PerformClick(), New Dictionary(Of Type, Action(Of Form)) From {
            {GetType(pliki), Sub(o)
                                  ' jak strona repozytorium: zmien_nazwe(did, kod, nazwa)
                                  CType(o, pliki).zmien_nazwe(1, "f6e5d4c3b2a1", "Statut gminy")
                              End Sub},
            {GetType(repo_zmien_nazwe), Sub(o)
                                             ' This dialog is opened by zmien_nazwe in the pliki
                                             ' action. Z_oknami handles each window type once, so
                                             ' both steps run through separate entries.
                                             CType(o, repo_zmien_nazwe).TextBox1.Text = "Statut gminy (tekst jednolity)"
                                             CType(o, repo_zmien_nazwe).OK_Button.PerformClick()
                                         End Sub}})

        Assert.Contains("Statut gminy (tekst jednolity)", Pobierz(adres_strony("/v11/repozytorium.asp", "")))
    End Sub

    <Fact>
    Public Sub NotesFolder_ChosenInTheFolderDialog_IsKeptInTheSettings()
        Dim nowy As String = Path.Combine(folder, "notatki rady")
        Directory.CreateDirectory(nowy)
        ' The current notes folder is created so that the dialog can start in it. The first assert
        ' compares against that folder.
        Directory.CreateDirectory(Global.ralrero.My.MySettings.Default.notatki)
        Dim poczatkowy As String = Nothing
        Z_oknami(Sub() f.UstawFolderNotatekToolStripMenuItem.PerformClick(), New Dictionary(Of Type, Action(Of Form)) From {
            {GetType(CommonDialog).GetNestedType("DialogForm", BindingFlags.NonPublic), Sub(o)
                                                                                       poczatkowy = f.FolderBrowserDialog1.SelectedPath
                                                                                       ' jak zaznaczenie folderu w drzewie okna i OK
                                                                                       f.FolderBrowserDialog1.SelectedPath = nowy
                                                                                       ' Clicking the dialog's private OK button through
                                                                                       ' reflection stands in for the user confirming the
                                                                                       ' path just set.
                                                                                       CType(GetType(FolderBrowserDialog).GetField("okButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f.FolderBrowserDialog1), Button).PerformClick()
                                                                                   End Sub}})

        Try
            ' The dialog started at the notes folder the constructor configured.
            Assert.Equal(Path.Combine(folder, "notatki"), poczatkowy)
            Assert.Equal(nowy, Global.ralrero.My.MySettings.Default.notatki)
        Finally
            ' program zapisał ustawienia (My.Settings.Save): zapisane wracają do poprzednich folderów
            Global.ralrero.My.MySettings.Default.zalaczniki = poprzednie_foldery(0)
            Global.ralrero.My.MySettings.Default.notatki = poprzednie_foldery(1)
            ' The program saved its settings, so they are saved again here with the old folders.
            ' Otherwise the persisted settings would point into the test folder that Dispose
            ' deletes.
            Global.ralrero.My.MySettings.Default.Save()
        End Try
    End Sub

    <Fact>
    Public Sub ApplicationFolder_OpensInTheSystemFileBrowser()
        ' Without this, My.Application.Info would report the test runner's folder instead of the
        ' folder holding ralrero.exe.
        Info_z_folderu_programu()

        Assert.Equal(folder_programu, W_przegladarce(Sub() f.PokażFolderAplikacjiToolStripMenuItem.PerformClick()))
    End Sub

    Public Overrides Sub Dispose()
        ' Runs first, so every program window is closed before the context is restored and the
        ' test folder is deleted.
        MyBase.Dispose()
        SynchronizationContext.SetSynchronizationContext(poprzedni_kontekst)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
        Global.ralrero.My.MySettings.Default.zalaczniki = poprzednie_foldery(0)
        Global.ralrero.My.MySettings.Default.notatki = poprzednie_foldery(1)
        ' Some tests never create the folder, and Directory.Delete would throw for a path that
        ' does not exist.
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
    End Sub
End Class
