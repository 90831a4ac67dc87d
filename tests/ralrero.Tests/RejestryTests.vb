Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit
Imports ralrero

''' <summary>
''' Interpelacje (licznik nowych, odpowiedzi, dodawanie, edycja, usuwanie), rejestry dokumentów i
''' harmonogram zadań przez okna programu, na stand-inie serwera API z danymi startowymi:
''' interpelacje 1 (z odpowiedzią 1), 2 i 3, rejestr uchwał 1 z projektem uchwały 902, zadanie 1 w
''' harmonogramie sesji 101. Strony w oknach (WebBrowser) nie mają silnika pod Mono: test sprawdza
''' je, pobierając ten sam adres.
''' </summary>
<Collection("globalne")>
Public Class RejestryTests
    Inherits Wspolne

    ''' <summary>
    ''' Saved when the test class is created so Dispose can put it back after the constructor
    ''' installs a WindowsFormsSynchronizationContext. xUnit creates a new instance for each test,
    ''' so each test saves and restores its own value.
    ''' </summary>
    Private ReadOnly poprzedni_kontekst As SynchronizationContext = SynchronizationContext.Current
    ''' <summary>
    ''' Saved for the same reason. The constructor switches the thread to pl-PL, and Dispose
    ''' restores this value so later tests in the "globalne" collection keep the culture they
    ''' started with.
    ''' </summary>
    Private ReadOnly poprzednia_kultura As Globalization.CultureInfo = Thread.CurrentThread.CurrentCulture
    ''' <summary>
    ''' The main window that the constructor shows and signs in. Every test below starts from this
    ''' window in the signed-in state.
    ''' </summary>
    Private ReadOnly f As Form1

    Public Sub New(serwer As SerwerApi)
        MyBase.New(serwer, False)
        ' polski użytkownik: termin zadania to krótka data dd.MM.yyyy
        Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pl-PL")
        ' jak w działającym programie: BackgroundWorker kończy pracę w wątku okien
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        ' The culture and the synchronization context are set before the main window is fetched
        ' and shown. Anything the window starts while showing or signing in therefore already runs
        ' under both.
        f = Okna.Form1
        f.Show()
        Zaloguj("sekretarz", "sesja2024")
        ' Pumps the messages queued by showing the window and signing in, so the first test step
        ' sees a settled window.
        Application.DoEvents()
    End Sub

    ' okno modalne typu T: obsluga, potem zamknięte
    Private Shared Function W_oknie(Of T As Form)(obsluga As Action(Of T)) As Dictionary(Of Type, Action(Of Form))
        ' The map has one entry, keyed by GetType(T). Its handler casts the plain Form back to T,
        ' so a test can fill in and click the modal window through its own fields. Z_oknami takes
        ' this map as its second argument.
        Return New Dictionary(Of Type, Action(Of Form)) From {{GetType(T), Sub(o) obsluga(CType(o, T))}}
    End Function

    Private Shared Sub Czekaj(warunek As Func(Of Boolean))
        ' Polls for at most 30 seconds. On timeout the loop just ends without throwing, so the
        ' caller's next Assert is what reports the failure.
        Dim koniec As Date = Now.AddSeconds(30)
        Do Until warunek() OrElse Now > koniec
            ' DoEvents lets completions that BackgroundWorker posted to the
            ' WindowsFormsSynchronizationContext run on this thread. Without it, a waited-for
            ' caption change could never happen while the loop runs.
            Application.DoEvents()
            ' The short sleep keeps the loop from spinning a core while it waits.
            Thread.Sleep(20)
        Loop
    End Sub

    Private Shared Function Strona(sciezka As String, parametry As String) As String
        ' Fetches the address adres_strony builds rather than reading it from the window's browser
        ' control. Unlike the helper in StronyTests, the HTML is returned as served, so expected
        ' text must keep any entities.
        Return Pobierz(adres_strony(sciezka, parametry))
    End Function

    Private Shared Function Okno(Of T As Form)() As T
        ' Last() picks the most recently opened form of type T. It throws when none is open, which
        ' fails the test at that point.
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

    <Fact>
    Public Sub Interpelacje_LicznikNowych_ZnikaPoOdpowiedzi()
        ' Reads the count of new interpellations straight from the server first. The expected
        ' captions then follow whatever count the seed data produces.
        Dim nowe As Integer = CInt(getURL("/v5/interpelacje_check.asp", ""))
        ' Calls the timer handler directly instead of waiting for the timer to fire.
        f.sms_timer_tick()
        ' The caption changes from its plain form only when the background check delivers its
        ' count.
        Czekaj(Function() f.interpelacje_button.Text <> "Interpelacje i zapytania")
        Assert.Equal("Interpelacje i zapytania (" & nowe & ")", f.interpelacje_button.Text)
        Assert.Equal("Rejestr (" & nowe & ")", f.rejestr.Text)

        ' otwarcie listy też sprawdza nowe interpelacje; sprawdzenie w toku nie zaczyna się drugi raz
        f.interpelacje_button.PerformClick()
        ' Clicking also starts a check. Waiting until BackgroundWorkerSMS is idle means the next
        ' caption change can only come from sending the answer.
        Czekaj(Function() Not f.BackgroundWorkerSMS.IsBusy)
        ' Opens interpellation 2 directly with its code, skipping the click inside the list page
        ' that the browser control cannot render here.
        Okna.interpelacje.podglad(2, "c5e8a1d7f3b9", "Zapytanie")
        Dim pg As interpelacja = Okno(Of interpelacja)()
        Assert.Equal("Zapytanie #2", pg.Label6.Text)
        pg.tresc.Text = "Remont rozpocznie się w lipcu 2027 r."
        ' Z_oknami returns the texts of the message boxes shown during the action. Exactly one
        ' message, the success confirmation, is expected.
        Assert.Equal({"Odpowiedź została pomyślnie wysłana."}, Z_oknami(Sub() pg.Button1.PerformClick()))

        Czekaj(Function() f.interpelacje_button.Text <> "Interpelacje i zapytania (" & nowe & ")")
        ' Example: with nowe = 3 the caption becomes "(2)". With nowe = 1 the number disappears
        ' and only the plain caption remains.
        Assert.Equal(If(nowe = 1, "Interpelacje i zapytania", "Interpelacje i zapytania (" & (nowe - 1) & ")"), f.interpelacje_button.Text)
        Assert.Contains("Remont rozpocznie się w lipcu 2027 r.", Strona("/v5/interpelacja.asp", "ikod=c5e8a1d7f3b9&iid=2"))
    End Sub

    <Fact>
    Public Sub Interpelacja_OdpowiedzWPliku_JestNaStronie_AUsunietaOdpowiedzZnika()
        ' A folder with a Guid in its name keeps parallel or repeated runs from sharing the answer
        ' file.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "ralrero-interpelacja-" & Guid.NewGuid().ToString("N"))
        Dim plik As String = Path.Combine(Directory.CreateDirectory(folder).FullName, "odpowiedz.txt")
        File.WriteAllText(plik, "Oświetlenie naprawiono 20 grudnia.")
        Dim pg As New interpelacja With {.iid = 1, .kod = "a7c3e9f1b2d4"}
        pg.Show()
        ' Wybor_pliku hands the path to OpenFileDialog1 when OK_Button opens it, so no real dialog
        ' waits for a user.
        Z_oknami(Sub() pg.OK_Button.PerformClick(), Wybor_pliku(pg.OpenFileDialog1, plik))
        ' The test treats Cancel_Button becoming enabled again as the sign that sending the file
        ' has finished.
        Czekaj(Function() pg.Cancel_Button.Enabled)
        ' The answer page links the uploaded file under its file name.
        Assert.Contains(">" & Path.GetFileName(plik) & "</a>", Strona("/v5/interpelacja.asp", "ikod=a7c3e9f1b2d4&iid=1"))

        ' Deletes answer 1 directly. The confirmation box is the only message shown.
        Assert.Equal({"Czy na pewno chcesz usunąć tę odpowiedź?"}, Z_oknami(Sub() pg.usunodp(1, "a7c3e9f1b2d4")))
        ' After deletion, the element with id o1 is no longer on the page.
        Assert.DoesNotContain("id=""o1""", Strona("/v5/interpelacja.asp", "ikod=a7c3e9f1b2d4&iid=1"))
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub Interpelacja_EksportDoPdf_ZapisujeStroneWydrukuIOtwieraPlik()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ralrero-pdf-" & Guid.NewGuid().ToString("N"))).FullName
        Dim pdf As String = Path.Combine(folder, "interpelacja_2.pdf")
        ' Finally removes the temporary folder even when an assertion fails.
        Try
            Dim pg As New interpelacja With {.iid = 2, .kod = "c5e8a1d7f3b9"}
            pg.Show()

            ' The save dialog receives the target path through Wybor_pliku. Pdf_w_przegladarce
            ' returns the path the program tried to open, which must be the saved file.
            Dim otwarty As String = Pdf_w_przegladarce(Sub() Z_oknami(Sub() pg.eksport_pdf(0, 2, "c5e8a1d7f3b9"), Wybor_pliku(pg.SaveFileDialog1, pdf)))

            Assert.Equal(pdf, otwarty)
            ' The first four characters are the PDF file signature.
            Assert.Equal("%PDF", File.ReadAllText(pdf).Substring(0, 4))
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub NowaInterpelacja_BezTresci_NieJestZapisana_ZTrescia_JestNaLiscie()
        f.interpelacje_button.PerformClick()
        Okna.interpelacje.Button1.PerformClick()
        Dim ed As edycja = Okno(Of edycja)()
        Assert.Equal("Dodaj interpelację", ed.Text)
        ' The first entry of the type list is chosen. The window's title asserted above shows it
        ' is the add form.
        ed.typ.SelectedIndex = 0
        ed.temat.Text = "Przejście dla pieszych przy szkole"
        ed.numer.Text = "4/2026"

        ' In this window Cancel_Button is the save action. With empty content it shows the
        ' validation message and the window stays visible.
        Assert.Equal({"Pole treść nie może być puste. Uzupełnij je i spróbuj ponownie."}, Z_oknami(Sub() ed.Cancel_Button.PerformClick()))
        Assert.True(ed.Visible)
        ed.tresc.Text = "Proszę o wyznaczenie przejścia dla pieszych przy Szkole Podstawowej nr 1."
        ' With content filled in, saving shows no message at all and the window hides.
        Assert.Empty(Z_oknami(Sub() ed.Cancel_Button.PerformClick()))

        Assert.False(ed.Visible)
        ' The new row shows the type and number in one cell, followed by the subject.
        Assert.Contains("<td>Interpelacja 4/2026</td><td>Przejście dla pieszych przy szkole</td>", Strona("/v5/interpelacje.asp", ""))
    End Sub

    <Fact>
    Public Sub Interpelacja_Edycja_ZapisujeZmiany_AUsuniecieJaKasuje()
        f.interpelacje_button.PerformClick()
        ' Opens the edit window for interpellation 1 directly, with its code and type.
        Okna.interpelacje.edycja(1, "a7c3e9f1b2d4", "Interpelacja")
        Dim ed As edycja = Okno(Of edycja)()
        Assert.Equal("Oświetlenie ulicy Polnej", ed.temat.Text)
        Assert.Equal("Piotr Wiśniewski", ed.autor.Text)
        ed.temat.Text = "Oświetlenie ulic Polnej i Łąkowej"
        ' Clicking Cancel_Button saves the change silently, as the read-back below shows.
        ed.Cancel_Button.PerformClick()
        ' The edit endpoint returns fields separated by "#$%&", so the new subject appears between
        ' two separators.
        Assert.Contains("#$%&Oświetlenie ulic Polnej i Łąkowej#$%&", getURL("/v11/interpelacja_edycja.asp", "id=1&ikod=a7c3e9f1b2d4"))

        Okna.interpelacje.edycja(3, "e2b6d9a4c8f1", "Zapytanie")
        ed = Okno(Of edycja)()
        ' The confirmation names the item as "zapytanie", following the type passed to edycja.
        Assert.Equal({"Czy na pewno chcesz usunąć to zapytanie?"}, Z_oknami(Sub() ed.bt_usun.PerformClick()))
        ' Once the item is deleted, the edit endpoint answers "error" for its id and code.
        Assert.Equal("error", getURL("/v11/interpelacja_edycja.asp", "id=3&ikod=e2b6d9a4c8f1"))
    End Sub

    <Fact>
    Public Sub NowyRejestr_JestWMenu_AUsunietyZnika()
        ' The menu item opens rejestr_edycja modally. The handler fills in the name and symbol and
        ' saves with Button1.
        Z_oknami(Sub() f.rejestr.DropDownItems.OfType(Of ToolStripMenuItem)().Single(Function(p) p.Text = "Nowy rejestr...").PerformClick(),
            W_oknie(Of rejestr_edycja)(
            Sub(r)
                r.rnazwa.Text = "Rejestr zarządzeń"
                r.rsymbol.Text = "Z"
                r.Button1.PerformClick()
            End Sub))
        ' Single() fails unless exactly one menu item carries the new register's name.
        Dim pozycja As ToolStripMenuItem = f.rejestr.DropDownItems.OfType(Of ToolStripMenuItem)().Single(Function(p) p.Text = "Rejestr zarządzeń")

        Dim nazwa As String = Nothing
        ' A right mouse-down on the menu item opens the same editor for an existing register.
        ' odpowiedz:=DialogResult.OK answers the message boxes, and the returned list holds their
        ' texts.
        Dim komunikaty = Z_oknami(Sub() f.rejestr_MouseDown(pozycja, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)),
            W_oknie(Of rejestr_edycja)(
            Sub(r)
                nazwa = r.Text & ": " & r.rnazwa.Text & ", " & r.rsymbol.Text
                ' Button3 deletes the register.
                r.Button3.PerformClick()
            End Sub), odpowiedz:=DialogResult.OK)
        Assert.Equal("Edycja rejestru: Rejestr zarządzeń, Z", nazwa)
        Assert.Equal({"Rejestr został pomyślnie usunięty."}, komunikaty)
        Assert.DoesNotContain(f.rejestr.DropDownItems.Cast(Of ToolStripItem)(), Function(p) p.Text = "Rejestr zarządzeń")
    End Sub

    <Fact>
    Public Sub Rejestr_UstawieniaAktu_SaZapisane()
        f.rejestr.DropDownItems.OfType(Of ToolStripMenuItem)().Single(Function(p) p.Text = "Rejestr uchwał").PerformClick()
        Dim okno_rejestru As rejestr_uchwal = Okno(Of rejestr_uchwal)()
        ' Register 1 is the seeded register of resolutions that the menu item opens.
        Assert.Equal(1, okno_rejestru.numer_rejestru)
        ' The register page makes draft 902 reachable through a context-menu call back into the
        ' program.
        Assert.Contains("window.external.rcmenu(902)", Strona("/v3/rejestr.asp", "id=1&typ=1"))

        Dim tytul As String = Nothing
        ' Opens the settings window for document 902 in register 1, just as the page's menu would.
        Dim komunikaty = Z_oknami(Sub() okno_rejestru.rejestr_otworz_dokument(902, 1),
            W_oknie(Of rejestr_edytor)(
            Sub(akt)
                tytul = akt.Text
                akt.numer.Text = "XII/45/2026"
                akt.podstawa.Text = "art. 18 ust. 2 pkt 4 ustawy o samorządzie gminnym"
                akt.uwagi.Text = "Do publikacji w dzienniku urzędowym."
                akt.Button1.PerformClick()
            End Sub), odpowiedz:=DialogResult.OK)

        Assert.Equal("Projekt uchwały budżetowej - ustawienia dokumentu", tytul)
        Assert.Equal({"Zapis zakończony sukcesem."}, komunikaty)
        ' The response is one string whose fields are separated by "##$%#$". The test checks
        ' fields 0 to 3 and field 9, which holds the remarks.
        Dim dane() As String = Split(getURL("/v2/otworz_akt.asp", "id=902"), "##$%#$")
        Assert.Equal({"XII/45/2026", "1", "Projekt uchwały budżetowej", "art. 18 ust. 2 pkt 4 ustawy o samorządzie gminnym"}, dane.Take(4))
        Assert.Equal("Do publikacji w dzienniku urzędowym.", dane(9))
    End Sub

    <Fact>
    Public Sub Harmonogram_NoweZadanie_JestWHarmonogramieSesji()
        ' The session id is taken from the Tag of cmenu_posiedzenia, as the next assertion on tid
        ' confirms.
        f.cmenu_posiedzenia.Tag = 101
        f.harmonogram_menu.PerformClick()
        Assert.Equal(101, Okna.harmonogram.tid)

        Z_oknami(Sub() Okna.harmonogram.NoweZadanieToolStripMenuItem.PerformClick(),
            W_oknie(Of zadanie)(
            Sub(z)
                z.tytul.Text = "Zorganizować konsultacje społeczne"
                z.tresc.Text = "Konsultacje projektu uchwały w sprawie parkingów."
                ' The recipient is added directly, with the contact id as a string Tag, the same
                ' form that the opened task shows for its recipients.
                z.email_lv.Items.Add("Piotr Wiśniewski").Tag = "32"
                z.wyslij.PerformClick()
            End Sub))

        Assert.Contains(">Zorganizować konsultacje społeczne</a></td>", Strona("/v2/harmonogram.asp", "tid=101"))
        ' The task row ends with the recipient's name.
        Assert.Contains("<td>Piotr Wiśniewski</td></tr>", Strona("/v2/harmonogram.asp", "tid=101"))
    End Sub

    <Fact>
    Public Sub Zadanie_Otwarte_PokazujeDane_AUsunieteZnika()
        f.cmenu_posiedzenia.Tag = 101
        f.harmonogram_menu.PerformClick()
        Dim dane As String = Nothing
        ' Opens seeded task 1 through the same method the schedule page calls.
        Z_oknami(Sub() Okna.harmonogram.otworz_zadanie(1),
            W_oknie(Of zadanie)(
            Sub(z)
                ' Collects the title, the status and each recipient with its Tag in one string, so
                ' one assertion compares them all.
                dane = z.tytul.Text & " | " & z.status.Text & " | " & String.Join(", ", z.email_lv.Items.Cast(Of ListViewItem)().Select(Function(p) p.Text & " " & CStr(p.Tag)))
                ' After Button2, the server answers "error" for the task, so Button2 is the delete
                ' action.
                z.Button2.PerformClick()
            End Sub))

        Assert.Equal("Przygotować projekt budżetu | W trakcie | Maria Nowak 31, Anna Zielińska 33", dane)
        Assert.Equal("error", getURL("/v2/otworz_zadanie.asp", "id=1"))
    End Sub

    Public Overrides Sub Dispose()
        ' Base cleanup runs first. After it, the context and culture that the constructor replaced
        ' are restored.
        MyBase.Dispose()
        SynchronizationContext.SetSynchronizationContext(poprzedni_kontekst)
        Thread.CurrentThread.CurrentCulture = poprzednia_kultura
    End Sub
End Class
