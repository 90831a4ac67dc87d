Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports ralrero

''' <summary>
''' Posiedzenia przez okna programu na stand-inie serwera API z danymi startowymi: sesje rady 101
''' (nr 12, 2026-12-17) i 103 (nr 13, 2027-01-21), posiedzenie Komisji Budżetowej 102 (grupa 4, nr 5),
''' posiedzenie Zarządu 104 (grupa 5, nr 3). Sekretarz/sesja2024 ma wszystkie uprawnienia.
''' </summary>
<Collection("globalne")>
Public Class PosiedzeniaTests
    Inherits Wspolne

    ''' <summary>
    ''' The test thread's culture is captured at construction so that Dispose can restore it.
    ''' </summary>
    Private ReadOnly poprzednia_kultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
    ''' <summary>
    ''' Message texts collected from every Wykonaj call in a test, in order.
    ''' </summary>
    Private ReadOnly komunikaty As New List(Of String)

    Public Sub New(serwer As SerwerApi)
        ' Login comes after the main window is shown. The tests rely on its session and committee
        ' menus already holding the seeded meetings.
        MyBase.New(serwer, False)
        ' polski użytkownik: pola dat (DateTimePicker) przyjmują krótką datę dd.MM.yyyy
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pl-PL")
        Info_z_folderu_programu()
        Okna.Form1.Show()
        ' Every test here runs as sekretarz.
        Zaloguj("sekretarz", "sesja2024")
    End Sub

    Private Shared ReadOnly Property f As Form1
        Get
            Return Okna.Form1
        End Get
    End Property

    ''' <summary>
    ''' Wykonuje akcję; okno typu T, które przy tym się otworzy, dostaje obsługa (nieudana obsługa
    ''' zamyka okno, żeby test się nie zawiesił), a komunikaty (MessageBox) trafiają do listy komunikaty
    ''' i są zamykane.
    ''' </summary>
    Private Sub Wykonaj(Of T As Form)(akcja As Action, obsluga As Action(Of T))
        ' Z_oknami gets one handler for type T, a list for handler failures, and OK as the answer
        ' to message boxes. The messages it returns are appended to komunikaty.
        Dim bledy As New List(Of Exception)
        komunikaty.AddRange(Z_oknami(akcja, New Dictionary(Of Type, Action(Of Form)) From {{GetType(T), Sub(okno) obsluga(CType(okno, T))}}, bledy, DialogResult.OK))
        ' Only the first handler failure is reported, wrapped so that xUnit fails the test with
        ' its message.
        If bledy.Count > 0 Then Throw New Xunit.Sdk.XunitException("Obsługa okna: " & bledy(0).Message)
    End Sub

    Private Shared Function Pozycja(menu As ToolStripMenuItem, tekst As String) As ToolStripMenuItem
        ' Single requires exactly one menu item with that text; otherwise it throws.
        Return menu.DropDownItems.OfType(Of ToolStripMenuItem)().Single(Function(p) p.Text = tekst)
    End Function

    Private Shared Function Teksty(menu As ToolStripMenuItem) As IEnumerable(Of String)
        ' Casting to ToolStripItem also yields separators and other non-menu items, unlike OfType
        ' in Pozycja, so every entry's text is included.
        Return menu.DropDownItems.Cast(Of ToolStripItem)().Select(Function(p) p.Text)
    End Function

    <Fact>
    Public Sub NowaSesja_ZapisanaNaSerwerze_JestWMenuSesje()
        Wykonaj(Of dodaj_nowa_sesje)(Sub() Pozycja(f.menu_sesje, "Nowa sesja...").PerformClick(),
            Sub(s)
                Assert.Equal("Dodawanie sesji", s.Text)
                ' Sessions 12 and 13 are seeded, so the dialog must propose 14.
                Assert.Equal("14", s.numer_sesji.Text)
                ' The picker gets a Date value, while the menu text shows the date as yyyy-MM-dd.
                s.termin.Value = New Date(2027, 2, 18)
                s.sygnatura.Text = "BR.0002.14.2027"
                s.godzina.Text = "10:00"
                s.OK_Button.PerformClick()
            End Sub)

        Assert.Equal({"Dane zostały pomyślnie zapisane."}, komunikaty)
        Assert.Contains("Sesja nr 14 z dnia 2027-02-18", Teksty(f.menu_sesje))
    End Sub

    <Fact>
    Public Sub NowaSesja_ZajetyNumer_MowiOTym_IOknoZostaje()
        Wykonaj(Of dodaj_nowa_sesje)(Sub() Pozycja(f.menu_sesje, "Nowa sesja...").PerformClick(),
            Sub(s)
                s.numer_sesji.Text = "12"
                s.OK_Button.PerformClick()
                ' A taken number keeps the dialog open. Cancel then closes it explicitly so the
                ' Z_oknami call can return.
                Assert.True(s.Visible)
                s.Cancel_Button.PerformClick()
            End Sub)

        Assert.Equal({"Podany numer sesji w tej kadencji jest już zajęty."}, komunikaty)
        ' Still exactly one "Sesja nr 12" entry, so nothing was added.
        Assert.Equal(1, Teksty(f.menu_sesje).Count(Function(t) t.StartsWith("Sesja nr 12 ")))
    End Sub

    <Fact>
    Public Sub NowePosiedzenieKomisji_ZapisaneNaSerwerze()
        ' Committee submenus are found by item Name ("grupa" plus the group id). Find with False
        ' searches only the direct children of menu_komisje.
        Dim komisja As ToolStripMenuItem = CType(f.menu_komisje.DropDownItems.Find("grupa4", False).Single(), ToolStripMenuItem)
        Wykonaj(Of dodaj_nowe_posiedzenie)(Sub() Pozycja(komisja, "Nowe posiedzenie...").PerformClick(),
            Sub(p)
                Assert.Equal("Komisja Budżetowa", p.komisja.Text)
                p.termin.Value = New Date(2027, 1, 12)
                p.godzina.Text = "12:00"
                p.sygnatura.Text = "KB.0012.6.2027"
                p.OK_Button.PerformClick()
            End Sub)

        Assert.Equal({"Nowe posiedzenie zostało pomyślnie dodane."}, komunikaty)
        ' The menu reply is $$$-separated. Contains checks the new meeting's number, a field of 0
        ' and its menu text as one run.
        Assert.Contains("$$$6$$$0$$$Posiedzenie Komisji Budżetowej nr 6 z dnia 2027-01-12", getURL("/v7/pobierz_posiedzenia_menu.asp", "kid=7&gid=4"))
    End Sub

    <Fact>
    Public Sub UstawieniaOtwartegoPosiedzeniaKomisji_ZmianaGodziny_ZapisanaNaSerwerze()
        Dim komisja As ToolStripMenuItem = CType(f.menu_komisje.DropDownItems.Find("grupa4", False).Single(), ToolStripMenuItem)
        ' Clicking the meeting entry opens it, making 102 the active session that the Ustawienia
        ' item edits.
        Pozycja(komisja, "Posiedzenie Komisji Budżetowej nr 5 z dnia 2026-12-15").PerformClick()
        Assert.Equal(102, aktywna_sesja)

        Wykonaj(Of edycja_posiedzenia)(Sub() f.UstawieniaToolStripMenuItem1.PerformClick(),
            Sub(p)
                Assert.Equal("KB.0012.5.2026", p.sygnatura.Text)
                Assert.Equal("12:00", p.godzina.Text)
                p.godzina.Text = "13:30"
                p.sygnatura.Text = "KB.0012.5.2026 & KB.0012.6.2026"
                p.OK_Button.PerformClick()
            End Sub)

        Assert.Equal({"Dane zostały pomyślnie zaktualizowane."}, komunikaty)
        ' The meeting record is CRLF-separated, with the group id and the time as its last two
        ' lines.
        Assert.EndsWith(vbCrLf & "4" & vbCrLf & "13:30", getURL("/pobierz_posiedzenie.asp", "pid=102"))
        ' The signature with an ampersand must come back whole as one line.
        Assert.Contains(vbCrLf & "KB.0012.5.2026 & KB.0012.6.2026" & vbCrLf, getURL("/pobierz_posiedzenie.asp", "pid=102"))
    End Sub

    <Fact>
    Public Sub NowePosiedzenieZarzadu_ZMenuZarzad_JestWMenuPoZapisaniu()
        ' Precondition: the seeded meeting 3 is in the Zarząd menu before anything is added.
        Assert.Contains("Posiedzenie Zarządu nr 3 z dnia 2026-12-16", Teksty(f.ZarządToolStripMenuItem))

        Wykonaj(Of edycja_posiedzenia_zarzadu)(Sub() Pozycja(f.ZarządToolStripMenuItem, "Nowe posiedzenie zarządu...").PerformClick(),
            Sub(z)
                Assert.Equal("Dodawanie posiedzenia Zarządu", z.Text)
                ' With meeting 3 existing, the dialog must propose 4.
                Assert.Equal("4", z.numer_sesji.Text)
                z.termin.Value = New Date(2027, 1, 13)
                z.godzina.Text = "09:00"
                z.OK_Button.PerformClick()
            End Sub)

        Assert.Equal({"Dane zostały pomyślnie zapisane."}, komunikaty)
        Assert.Contains("Posiedzenie Zarządu nr 4 z dnia 2027-01-13", Teksty(f.ZarządToolStripMenuItem))
    End Sub

    <Fact>
    Public Sub MenuKontekstowePosiedzeniaZarzadu_Ustawienia_ZapisaneNaSerwerze()
        Dim posiedzenie As ToolStripMenuItem = Pozycja(f.ZarządToolStripMenuItem, "Posiedzenie Zarządu nr 3 z dnia 2026-12-16")
        ' prawy przycisk myszy na posiedzeniu w menu
        f.posiedzenie_MouseDown(posiedzenie, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
        Assert.True(f.cmenu_posiedzenia.Visible)
        f.cmenu_posiedzenia.Close()
        Assert.Equal(104, f.cmenu_posiedzenia.Tag)

        Wykonaj(Of edycja_posiedzenia_zarzadu)(Sub() f.cmenu_ustawienia_posiedzenia.PerformClick(),
            Sub(z)
                Assert.Equal("Edycja posiedzenia Zarządu", z.Text)
                Assert.Equal("ZP.0022.3.2026", z.sygnatura.Text)
                z.sygnatura.Text = "ZP.0022.3a.2026"
                z.godzina.Text = "09:00"
                z.OK_Button.PerformClick()
            End Sub)

        Assert.Equal({"Dane zostały pomyślnie zapisane."}, komunikaty)
        ' The record must end with the signature, the group id and the time, in that order.
        Assert.EndsWith(vbCrLf & "ZP.0022.3a.2026" & vbCrLf & "5" & vbCrLf & "09:00", getURL("/pobierz_posiedzenie.asp", "pid=104"))
    End Sub

    <Fact>
    Public Sub PoprzednieINastepnePosiedzenie_WKolejnosciMenuSesje()
        Pozycja(f.menu_sesje, "Sesja nr 12 z dnia 2026-12-17").PerformClick()

        ' From the opened session 12 (id 101), Previous keeps 101 active and Next moves to 103.
        f.PoprzedniePosiedzenieToolStripMenuItem.PerformClick()
        Assert.Equal(101, aktywna_sesja)
        f.NastępnePosiedzenieToolStripMenuItem.PerformClick()
        Assert.Equal(103, aktywna_sesja)
    End Sub

    <Fact>
    Public Sub PokazPosiedzenieWAsystencie_OtwieraSesjalive()
        ' The item reads the meeting id from cmenu_posiedzenia.Tag, so setting Tag directly
        ' replaces the right click.
        f.cmenu_posiedzenia.Tag = 103
        f.PokażPosiedzenieWAsystencieToolStripMenuItem.PerformClick()

        Assert.True(Okna.sesjalive.Visible)
        Assert.Equal(103, Okna.sesjalive.sesid)
    End Sub

    <Fact>
    Public Sub Zaproszenia_SesjaRadyWybranaZDrzewa_OtworzWWordzie()
        f.menu_zaproszenia.PerformClick()
        Dim okno As edytor_zaproszen = Okna.edytor_zaproszen
        okno.zaproszenie.Text = "Zapraszam na sesję Rady Miejskiej"
        ' The recipient row carries the contact id, as a string, in Tag.
        okno.email_lv.Items.Add("Piotr Wiśniewski").Tag = "32"
        Z_oknami(Sub() okno.Button5.PerformClick(), New Dictionary(Of Type, Action(Of Form)) From {
            {GetType(wybierz_posiedzenie), Sub(o)
                                                Dim wybor = CType(o, wybierz_posiedzenie)
                                                Dim sesje As TreeNode = wybor.tv.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Sesje Rady")
                                                wybor.tv.SelectedNode = sesje.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Sesja nr 12 z dnia 2026-12-17")
                                                wybor.tvwybierz.PerformClick()
                                            End Sub}})

        ' The picked tree node's meeting id goes to labelek.Tag and its text to labelek.Text.
        Assert.Equal(101, okno.labelek.Tag)
        Assert.Equal("Sesja nr 12 z dnia 2026-12-17", okno.labelek.Text)
        Dim adres As String = W_przegladarce(Sub() okno.Button3.PerformClick())
        Assert.StartsWith("http://api.sessionhost.example/print_sesja_new2.asp?wd=1&", adres)
        ' The opened page is downloaded to check that the recipient's name, the invitation text
        ' and the session heading appear in this order.
        Assert.Contains("<b>Piotr Wiśniewski</b></p><p>Zapraszam na sesję Rady Miejskiej</p><h2>Sesja nr 12</h2>", Pobierz(adres))
    End Sub

    <Fact>
    Public Sub Przerwa15Minut_PokazujeOdliczanie()
        f.mp15.PerformClick()

        ' The countdown is mm:ss. It shows 15:00 or 14:xx depending on whether a tick has passed,
        ' hence the pattern.
        Assert.Equal(15, przerwa_ile)
        Assert.True(Okna.fPrzerwa.Visible)
        Assert.Matches("^1[45]:[0-9]{2}$", Okna.fPrzerwa.licznik.Text)
    End Sub

    <Fact>
    Public Sub DowolnyCzasWypowiedzi_OdliczaWpisaneMinuty()
        ' customczas holds minutes: 7 minutes gives 7 × 60 = 420 s between poczatek and koniec.
        f.customczas.Text = "7"
        f.DowolnyCzasToolStripMenuItem.PerformClick()

        Dim p As przemowienie = Okna.przemowienie
        Assert.True(p.Visible)
        Assert.Equal(420, (p.koniec - p.poczatek).TotalSeconds)
    End Sub

    <Fact>
    Public Sub ZglosSieDoDyskusji_SerwerZapisujeZgloszenie()
        f.ZgłośSięDoDyskusjiZrezygnujToolStripMenuItem.PerformClick()

        ' drugie wywołanie (z testu) wycofuje zgłoszenie, które zrobił program
        Assert.Equal("0", getURL("/v5/dyskutuj.asp", ""))
    End Sub

    <Fact>
    Public Sub NagrywaniePosiedzenia_UruchamiaRecordZCzteremaArgumentami()
        Pozycja(f.menu_sesje, "Sesja nr 12 z dnia 2026-12-17").PerformClick()
        f.NagrywaniePosiedzeniaToolStripMenuItem.PerformClick()

        Dim pid As Integer = 0
        For i As Integer = 1 To 50
            For Each proc As String In Directory.GetDirectories("/proc")
                Dim polecenie As String = ""
                Try
                    ' Command-line arguments in /proc are NUL-separated. Turning NUL into spaces
                    ' lets one Contains match the executable and its four arguments together.
                    polecenie = File.ReadAllText(Path.Combine(proc, "cmdline")).Replace(ChrW(0), " ")
                Catch ex As IOException
                Catch ex As UnauthorizedAccessException
                End Try
                ' The first argument is the opened meeting's id, 101. The pid comes from the /proc
                ' directory name.
                If polecenie.Contains("Record.exe 101 asdasdasd 21 k3j9x2") Then pid = CInt(Path.GetFileName(proc))
            Next
            If pid <> 0 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.NotEqual(0, pid)
        ' The started process is killed so it does not outlive the test.
        Diagnostics.Process.GetProcessById(pid).Kill()
    End Sub

    <Fact>
    Public Sub TransmisjaNaZywo_ZapisujeKonfiguracjeIUruchamiaButt()
        Dim stream As String = Path.Combine(folder_programu, "stream")
        ' The executable and config_source from Butt() are copied into the program's stream
        ' folder, overwriting old copies. Finally deletes the whole folder.
        Directory.CreateDirectory(stream)
        For Each plik As String In {"butt.exe", "config_source"}
            File.Copy(Path.Combine(Butt(), plik), Path.Combine(stream, plik), True)
        Next
        Try
            Pozycja(f.menu_sesje, "Sesja nr 12 z dnia 2026-12-17").PerformClick()
            f.TransmitujNaŻywoToolStripMenuItem.PerformClick()

            Dim log As String = Path.Combine(stream, "butt.log")
            ' Polls up to 100 times, 100 ms apart, until the log exists and contains
            ' "description", meaning the configuration has been written.
            For i As Integer = 1 To 100
                If File.Exists(log) AndAlso File.ReadAllText(log).Contains("description") Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Dim zapis As String = File.ReadAllText(log)
            ' The expected path is built with a backslash, so it is checked as program folder plus
            ' \stream\butt_config whatever the platform separator.
            Assert.StartsWith("-c " & folder_programu & "\stream\butt_config", zapis)
            Assert.Contains("[r1s101]", zapis)
            Assert.Contains("password = STREAM_PASSWORD", zapis)
            Assert.Contains("description = Sesja nr 12 z dnia 2026-12-17", zapis)
            ' speaker.txt is written next to the executable with the expected host text.
            Assert.Equal("portal.example", File.ReadAllText(Path.Combine(stream, "speaker.txt")))
        Finally
            Directory.Delete(stream, True)
        End Try
    End Sub

    <Fact>
    Public Sub PokazWPrzegladarce_OtwieraPublicznaStronePosiedzenia()
        ' menu posiedzenia otwarte prawym przyciskiem na pozycji sesji
        f.posiedzenie_MouseDown(Pozycja(f.menu_sesje, "Sesja nr 12 z dnia 2026-12-17"), New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
        ' The handler call just above sets the context menu target to session 12 before the
        ' show-in-browser item is clicked.
        Dim adres As String = W_przegladarce(Sub() f.PokażWPrzeglądarceToolStripMenuItem.PerformClick())

        Assert.Equal("http://api.sessionhost.example/posiedzenie8/x4tq8w2z", adres)
        Assert.Contains("<h1>Sesja nr 12 z dnia 2026-12-17</h1>", Pobierz(adres))
    End Sub

    <Fact>
    Public Sub EksportPorzadku_OtwieraPorzadekObradOtwartegoPosiedzenia()
        Pozycja(f.menu_sesje, "Sesja nr 12 z dnia 2026-12-17").PerformClick()
        Dim adres As String = W_przegladarce(Sub() f.EksportPorzadkuToolStripMenuItem.PerformClick())

        Assert.StartsWith("http://api.sessionhost.example/v7/porzadek_doc.asp?id=101&", adres)
        Assert.Contains("<li>Uchwała w sprawie budżetu miasta na rok 2027</li>", Pobierz(adres))
    End Sub

    <Fact>
    Public Sub OdtworzNagranie_StronaZNagraniamiOtwartegoPosiedzenia()
        ' nagranie wysłane przez Record.exe
        Dim mp3 As String = Path.GetTempFileName()
        File.WriteAllBytes(mp3, {&HFF, &HFB, &H90, &H0})
        Using wc As New Net.WebClient()
            ' A small temporary file is uploaded as the recording of meeting 101, and the local
            ' file is then deleted.
            wc.UploadFile("http://api.meetings.example/admin/upload_recording.asp?id=101&ekod=x4tq8w2z&uid=21&ukod=k3j9x2&time=2026-12-17%2010:00:00", mp3)
        End Using
        File.Delete(mp3)
        Pozycja(f.menu_sesje, "Sesja nr 12 z dnia 2026-12-17").PerformClick()

        Dim adres As String = W_przegladarce(Sub() f.OdtwórzNagranieToolStripMenuItem.PerformClick())

        Assert.Equal("http://api.portal.example/soundplayer/demo.asp?id=101", adres)
        ' The page must list the upload time followed by an audio element for the first file.
        ' &amp; is the HTML-escaped ampersand.
        Assert.Contains("2026-12-17 10:00:00<br><audio controls src=""/soundplayer/demo.asp?id=101&amp;plik=1""", Pobierz(adres))
    End Sub

    <Fact>
    Public Sub Telefony_PokazujeProsbeOWylaczenie()
        ' Available is checked rather than Visible, because Visible stays false while the parent
        ' menu is not dropped down.
        Assert.True(f.DToolStripMenuItem.Available)
        f.DToolStripMenuItem.PerformClick()

        Assert.True(Okna.telefon.Visible)
        Assert.Equal("Prosimy wyłączyć telefony komórkowe", Okna.telefon.Text)
    End Sub

    ' butt.exe stand-inu: obok testów (budowa z --artifacts-path) albo w stubs/butt/bin
    Private Function Butt() As String
        ' First looks in butt/debug two levels above the program folder. Otherwise it walks up the
        ' parent directories until one holds stubs/butt/butt.csproj. Reaching the root first makes
        ' GetDirectoryName return Nothing, so the loop's Path.Combine throws.
        Dim obok As String = Path.Combine(folder_programu, "..", "..", "butt", "debug")
        If File.Exists(Path.Combine(obok, "butt.exe")) Then Return obok
        Dim dir As String = folder_programu
        Do Until File.Exists(Path.Combine(dir, "stubs", "butt", "butt.csproj"))
            dir = Path.GetDirectoryName(dir)
        Loop
        Return Path.Combine(dir, "stubs", "butt", "bin", "Debug", "net48")
    End Function

    ''' <summary>
    ''' Base disposal runs first, then the culture is restored so later tests in the collection see
    ''' the original culture.
    ''' </summary>
    Public Overrides Sub Dispose()
        MyBase.Dispose()
        Threading.Thread.CurrentThread.CurrentCulture = poprzednia_kultura
    End Sub
End Class
