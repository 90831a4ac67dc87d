Imports System.Windows.Forms
Imports Xunit
Imports ralrero

''' <summary>
''' Głosowania, ankiety, uchwały, obecność i kworum przez okna programu na stand-inie serwera API
''' z danymi startowymi (posiedzenie 101: głosowanie zapisane 1, gotowe 2, ankieta 3).
''' Strony serwera (WebBrowser bez silnika pod Mono) test pobiera sam, jak zrobiłaby to przeglądarka.
''' </summary>
<Collection("globalne")>
Public Class GlosowaniaTests
    Inherits Wspolne

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with meeting 101 opened in
    ''' the main form.
    ''' </summary>
    Public Sub New(serwer As SerwerApi)
        MyBase.New(serwer)
        Okna.Form1.otworz_posiedzenie(101)
    End Sub

    ' adres strony serwera z danymi zalogowanego użytkownika, jak buduje go panel głosowania
    Private Shared Function Glosuj3(params As String) As String
        ' params must come first, without a leading "&". The version, user code, term and user id
        ' are appended after it.
        Return Pobierz(apiurl & "/v7/glosuj3.asp?" & params & "&v=" & wersja_aplikacji & "&ukod=" & ukod & "&kid=" & kadencja & "&uid=" & uid)
    End Function

    <Fact>
    Public Sub PointMenu_Import_AddsOneVoteALine()
        ' Point 504 is the target of the import.
        Okna.Form1.cm_pid = 504
        Okna.Form1.cm_punkt_glosowanie.PerformClick()
        Dim importer As importer_glosowan = Okna.importer_glosowan
        ' Two motions separated by an empty line. The test expects exactly these two titles to
        ' appear as votes.
        importer.TextBox1.Text = "Wniosek o przerwę" & vbCrLf & vbCrLf & "Wniosek o zamknięcie dyskusji"
        importer.Button1.PerformClick()
        ' The test waits up to 20 seconds, pumping messages, for the importer to hide. A window
        ' still visible after that fails the assertion below.
        Dim koniec As Date = Now.AddSeconds(20)
        While importer.Visible AndAlso Now < koniec
            Application.DoEvents()
        End While

        Assert.False(importer.Visible)
        ' nowe głosowania mają kolejne numery po danych startowych (1-3)
        Dim strony As String = String.Join("", Enumerable.Range(4, 6).Select(Function(g) Glosuj3("gid=" & g & "&sid=101")))
        ' Range(4, 6) yields vote ids 4 to 9. All six pages are joined into one text, so each
        ' title may sit under any of those ids.
        Assert.Contains("<h1>Wniosek o przerwę</h1>", strony)
        Assert.Contains("<h1>Wniosek o zamknięcie dyskusji</h1>", strony)
    End Sub

    <Fact>
    Public Sub VoteMenu_OpensThePanel_AndOwnVoteIsCountedInTheSavedResult()
        Dim f As Form1 = Okna.Form1
        f.cm_zid = 2
        f.cmenu_glosowanie.PerformClick()
        Dim panel As panel_glosowania = Okna.panel_glosowania
        Assert.True(panel.Visible)
        Assert.Equal(2, panel.glosowanie)
        ' strona panelu zgłasza głosowanie gotowe; rozpoczęcie wczytuje stronę z akcja=start
        panel.status(1)
        ' status(1) must enable the start button before the start page is requested.
        Assert.True(panel.bRozpocznij.Enabled)
        Glosuj3("akcja=start&gid=2&sid=101&ukryj=0&astart=0&azamykanie=1")

        ' Casting one's own vote must show exactly one message box, and its text starts with "Tak
        ' - głos za".
        Assert.StartsWith("Tak - głos za", Assert.Single(Z_oknami(Sub() f.GłosowanieToolStripMenuItem1.PerformClick())))

        ' Saving counts that single vote: option 1 has 1 vote and 1 vote was cast. The page then
        ' calls oznacz_zapisane(2) and zamknij_okno.
        Dim wynik As String = Glosuj3("akcja=zapisz&gid=2&sid=101&ukryj=0&azamykanie=1")
        Assert.Contains("<td id=""wynik1"">1</td>", wynik)
        Assert.Contains("<td id=""oddanych"">1</td>", wynik)
        Assert.Contains("window.external.oznacz_zapisane(2);window.external.zamknij_okno();", wynik)
    End Sub

    <Fact>
    Public Sub OwnVote_WithoutARunningVote_SaysThereIsNone()
        ' With no vote running, exactly one box with this text appears, and it is answered with
        ' OK.
        Assert.Equal({"Brak aktywnych głosowań."}, Z_oknami(Sub() Okna.Form1.GłosowanieToolStripMenuItem1.PerformClick(), odpowiedz:=DialogResult.OK))
    End Sub

    <Fact>
    Public Sub VoteMenu_OnASavedVote_RenamesIt()
        Dim f As Form1 = Okna.Form1
        f.cm_zid = 1
        Dim czas As String = Nothing
        ' The dictionary maps a window type to what the test does with it. Here the settings
        ' window of finished vote 1 has its end time read and its name changed.
        Z_oknami(Sub() f.cmenu_glosowanie.PerformClick(), New Dictionary(Of Type, Action(Of Form)) From {
            {GetType(glosowanie_zakonczone_ustawienia), Sub(o)
                                                             Dim u As glosowanie_zakonczone_ustawienia = CType(o, glosowanie_zakonczone_ustawienia)
                                                             czas = u.czas_zakonczenia.Text
                                                             u.nazwa.Text = "Przyjęcie zmienionego porządku obrad"
                                                             u.Button1.PerformClick()
                                                         End Sub}})

        ' This is the end time of vote 1 from the seed data.
        Assert.Equal("2026-12-17 10:07:00", czas)
        ' The server returns the vote name as the first line of its reply.
        Assert.StartsWith("Przyjęcie zmienionego porządku obrad" & vbCrLf, getURL("/v10/otworz_glosowanie_zakonczone.asp", "gid=1"))
    End Sub

    <Fact>
    Public Sub PollMenu_EditsThePoll()
        Dim f As Form1 = Okna.Form1
        f.cm_zid = 3
        f.cmenu_ankieta.PerformClick()
        Dim ankieta As form_dodaj_ankiete = Okna.form_dodaj_ankiete
        Assert.Equal("Termin następnej sesji", ankieta.sprawa.Text)
        ' Answers are entered one per line in the box and stored joined by "~~~", as the server
        ' reply checked below shows.
        Assert.Equal("styczeń" & vbCrLf & "luty", ankieta.odpowiedzi.Text)
        ankieta.odpowiedzi.Text &= vbCrLf & "marzec"
        ankieta.Button1.PerformClick()

        Assert.False(ankieta.Visible)
        Assert.EndsWith("Termin następnej sesji" & vbCrLf & "styczeń~~~luty~~~marzec", getURL("/v3/otworz_ankiete.asp", "gid=3"))
    End Sub

    <Fact>
    Public Sub ApproveResolutionMenu_ApprovesTheAttachmentUnderTheSuggestedNumber_AndClosesTheDialog()
        Dim f As Form1 = Okna.Form1
        f.cm_zid = 902
        Dim punkt As String = Nothing
        Dim po_zlym_numerze, po_zatwierdzeniu As DialogResult
        ' The first number, "I/1", is not numeric, so the dialog stays open with one message. The
        ' number "1" then approves the resolution and closes the dialog.
        Dim komunikaty As List(Of String) = Z_oknami(Sub() f.cmenu_zatwierdz_uchwale.PerformClick(), New Dictionary(Of Type, Action(Of Form)) From {
            {GetType(uchwala_numer), Sub(o)
                                          Dim u As uchwala_numer = CType(o, uchwala_numer)
                                          punkt = u.nazwa_punktu.Text & " / " & u.nazwa_zalacznika.Text & " / " & u.numer_uchwaly.Text
                                          u.numer_uchwaly.Text = "I/1"
                                          u.OK_Button.PerformClick()
                                          po_zlym_numerze = u.DialogResult
                                          u.numer_uchwaly.Text = "1"
                                          u.OK_Button.PerformClick()
                                          po_zatwierdzeniu = u.DialogResult
                                      End Sub}}, odpowiedz:=DialogResult.OK)

        ' The fields show the point name, the attachment name and the suggested number 1.
        Assert.Equal("Uchwała w sprawie budżetu miasta na rok 2027 / Projekt uchwały budżetowej / 1", punkt)
        ' okno zostaje otwarte z komunikatem, a po zatwierdzeniu się zamyka
        Assert.Equal(DialogResult.None, po_zlym_numerze)
        Assert.Equal({"Proszę podać numer uchwały w postaci numerycznej. Pozostałe elementy numeru zostaną dodane automatycznie w oparciu o schemat numeracji."}, komunikaty)
        Assert.Equal(DialogResult.OK, po_zatwierdzeniu)
        ' zatwierdzonej uchwały nie można zatwierdzić ponownie ani oznaczyć jako niepodjętej
        Assert.Equal("error", getURL("/v2/pobierz_uchwale_do_zatwierdzenia.asp", "zid=902"))
        Assert.Equal("error", getURL("/v2/uchwala_niepodjeta.asp", "zid=902"))
    End Sub

    <Fact>
    Public Sub NotAdoptedMenu_MarksTheResolution()
        Okna.Form1.cm_zid = 903
        ' Marking 903 as not adopted makes it unavailable for approval afterwards.
        Okna.Form1.NiePodjętoToolStripMenuItem.PerformClick()

        Assert.Equal("error", getURL("/v2/pobierz_uchwale_do_zatwierdzenia.asp", "zid=903"))
    End Sub

    <Fact>
    Public Sub PollMenu_WithoutAPoll_AddsOneToThePoint()
        Dim f As Form1 = Okna.Form1
        ' With no vote id, the poll is added to point 501, whose title fills in the question.
        f.cm_zid = 0
        f.cm_pid = 501
        f.cmenu_ankieta.PerformClick()
        Dim ankieta As form_dodaj_ankiete = Okna.form_dodaj_ankiete
        Assert.Equal("Otwarcie sesji i stwierdzenie prawomocności obrad", ankieta.sprawa.Text)
        ankieta.odpowiedzi.Text = "tak" & vbCrLf & "nie"
        ' zapisana ankieta trafia na stronę posiedzenia (wrzuc_ankiete) - pod Mono strona nie ma dokumentu
        Assert.Throws(Of NullReferenceException)(Sub() ankieta.Button1.PerformClick())

        ' Although the click throws, the poll was already saved under ankieta.glosowanie_id with
        ' both answers.
        Assert.EndsWith(vbCrLf & "Otwarcie sesji i stwierdzenie prawomocności obrad" & vbCrLf & "tak~~~nie", getURL("/v3/otworz_ankiete.asp", "gid=" & ankieta.glosowanie_id))
    End Sub

    <Fact>
    Public Sub DiscussionMenu_ListsWhoSignedUp_AndOpensTheQuestions()
        Dim f As Form1 = Okna.Form1
        ' Signs up for the discussion, then opens the discussion and question windows, which the
        ' assertions below find by their titles.
        f.ZgłośSięDoDyskusjiZrezygnujToolStripMenuItem.PerformClick()
        f.zarzadzanie_dyskusja.PerformClick()
        f.ZarzadzaniePytaniamiToolStripMenuItem.PerformClick()

        Assert.Contains(Application.OpenForms.Cast(Of Form)(), Function(okno) okno.Text = "Zarządzanie dyskusją")
        Assert.Contains(Application.OpenForms.Cast(Of Form)(), Function(okno) okno.Text = "Zarządzanie pytaniami")
        ' The discussion page must now contain the entry with id d21.
        Assert.Contains("<li id=""d21"">Maria Nowak", Pobierz(adres_strony("/v7/dyskusja.asp", "sid=101")))
    End Sub

    <Fact>
    Public Sub AttendanceMenu_OpensTheList_AndMoreThanHalfPresentMakeAQuorum()
        Okna.Form1.ListaObecnościToolStripMenuItem.PerformClick()
        Assert.True(Okna.obecnosc.Visible)
        ' The attendance window opens for the meeting that is currently open.
        Assert.Equal(101, Okna.obecnosc.obecnoscid)

        ' członkowie rady z listy obecności; kworum to więcej niż połowa z nich
        Dim lista As String = adres_strony("/v7/obecnosc.asp", "sid=101")
        ' Member ids are read from the o<id> element ids on the attendance page.
        Dim lidy As List(Of String) = Text.RegularExpressions.Regex.Matches(Pobierz(lista), "id=""o(\d+)""").Cast(Of Text.RegularExpressions.Match)().Select(Function(m) m.Groups(1).Value).ToList()
        ' This marks exactly Count \ 2 members present, which is never more than half: 2 of 5, or
        ' 2 of 4. One more member then makes a quorum: 3 of 5, or 3 of 4.
        For i As Integer = 0 To lidy.Count \ 2 - 1
            Pobierz(lista & "&lid=" & lidy(i) & "&obecny=1")
        Next
        Assert.Contains("<h1 id=""kworum"">Brak kworum</h1>", Pobierz(adres_strony("/v7/kworum.asp", "sid=101")))
        Pobierz(lista & "&lid=" & lidy(lidy.Count \ 2) & "&obecny=1")
        Assert.Contains("<h1 id=""kworum"">Jest kworum</h1>", Pobierz(adres_strony("/v7/kworum.asp", "sid=101")))
    End Sub
End Class
