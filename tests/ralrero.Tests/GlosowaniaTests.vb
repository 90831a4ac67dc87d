Imports System.Reflection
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
    Implements IClassFixture(Of SerwerApi), IDisposable

    Private ReadOnly poprzedni_proxy As Net.IWebProxy = Net.WebRequest.DefaultWebProxy

    Public Sub New(serwer As SerwerApi)
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy(serwer.Proxy)
        apiurl = Global.ralrero.My.MySettings.Default.api_url
        api_url = apiurl
        tryb_niewidzacy = False
        Global.ralrero.My.MySettings.Default.uid = 0
        Global.ralrero.My.MySettings.Default.autoklucz = ""
        uid = 0
        Okna.Form1.Show()
        Application.DoEvents()
        Okna.Logowanie.UsernameTextBox.Text = "sekretarz"
        Okna.Logowanie.PasswordTextBox.Text = "sesja2024"
        Okna.Logowanie.OK.PerformClick()
        Okna.Form1.otworz_posiedzenie(101)
    End Sub

    Private Shared ReadOnly Property Okna As Global.ralrero.My.MyProject.MyForms
        Get
            Return Global.ralrero.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>
    ''' Uruchamia dzialanie; okno o podanej nazwie typu, gdy się pokaże (okno modalne, komunikat),
    ''' dostaje akcję. Zwraca treść komunikatu (MessageBox), jeśli to był komunikat.
    ''' </summary>
    Private Shared Function Gdy_okno(nazwa As String, akcja As Action(Of Form), dzialanie As Action) As String
        Dim komunikat As String = Nothing
        Using zegar As New Timer With {.Interval = 100}
            AddHandler zegar.Tick,
                Sub()
                    For Each okno As Form In Application.OpenForms
                        If okno.GetType().Name = nazwa AndAlso okno.Visible Then
                            zegar.Stop()
                            Dim pole As FieldInfo = okno.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                            If pole IsNot Nothing Then komunikat = CStr(pole.GetValue(okno))
                            akcja(okno)
                            Exit For
                        End If
                    Next
                End Sub
            zegar.Start()
            dzialanie()
        End Using
        Return komunikat
    End Function

    ' strona serwera pobrana tak, jak pobrałaby ją przeglądarka okna
    Private Shared Function Strona(adres As String) As String
        Using wc As New Net.WebClient With {.Encoding = Text.Encoding.UTF8}
            Return wc.DownloadString(adres)
        End Using
    End Function

    ' adres strony serwera z danymi zalogowanego użytkownika, jak buduje go panel głosowania
    Private Shared Function Glosuj3(params As String) As String
        Return Strona(apiurl & "/v7/glosuj3.asp?" & params & "&v=" & wersja_aplikacji & "&ukod=" & ukod & "&kid=" & kadencja & "&uid=" & uid)
    End Function

    <Fact>
    Public Sub PointMenu_Import_AddsOneVoteALine()
        Okna.Form1.cm_pid = 504
        Okna.Form1.cm_punkt_glosowanie.PerformClick()
        Dim importer As importer_glosowan = Okna.importer_glosowan
        importer.TextBox1.Text = "Wniosek o przerwę" & vbCrLf & vbCrLf & "Wniosek o zamknięcie dyskusji"
        importer.Button1.PerformClick()
        Dim koniec As Date = Now.AddSeconds(20)
        While importer.Visible AndAlso Now < koniec
            Application.DoEvents()
        End While

        Assert.False(importer.Visible)
        ' nowe głosowania mają kolejne numery po danych startowych (1-3)
        Dim strony As String = String.Join("", Enumerable.Range(4, 6).Select(Function(g) Glosuj3("gid=" & g & "&sid=101")))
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
        Assert.True(panel.bRozpocznij.Enabled)
        Glosuj3("akcja=start&gid=2&sid=101&ukryj=0&astart=0&azamykanie=1")

        Dim komunikat As String = Gdy_okno("MessageBoxForm", Sub(okno) okno.DialogResult = DialogResult.Yes,
                                           Sub() f.GłosowanieToolStripMenuItem1.PerformClick())
        Assert.StartsWith("Tak - głos za", komunikat)

        Dim wynik As String = Glosuj3("akcja=zapisz&gid=2&sid=101&ukryj=0&azamykanie=1")
        Assert.Contains("<td id=""wynik1"">1</td>", wynik)
        Assert.Contains("<td id=""oddanych"">1</td>", wynik)
        Assert.Contains("window.external.oznacz_zapisane(2);window.external.zamknij_okno();", wynik)
    End Sub

    <Fact>
    Public Sub OwnVote_WithoutARunningVote_SaysThereIsNone()
        Dim komunikat As String = Gdy_okno("MessageBoxForm", Sub(okno) okno.DialogResult = DialogResult.OK,
                                           Sub() Okna.Form1.GłosowanieToolStripMenuItem1.PerformClick())
        Assert.Equal("Brak aktywnych głosowań.", komunikat)
    End Sub

    <Fact>
    Public Sub VoteMenu_OnASavedVote_RenamesIt()
        Dim f As Form1 = Okna.Form1
        f.cm_zid = 1
        Gdy_okno("glosowanie_zakonczone_ustawienia",
                 Sub(okno)
                     Dim u As glosowanie_zakonczone_ustawienia = CType(okno, glosowanie_zakonczone_ustawienia)
                     Assert.Equal("2026-12-17 10:07:00", u.czas_zakonczenia.Text)
                     u.nazwa.Text = "Przyjęcie zmienionego porządku obrad"
                     u.Button1.PerformClick()
                 End Sub,
                 Sub() f.cmenu_glosowanie.PerformClick())

        Assert.StartsWith("Przyjęcie zmienionego porządku obrad" & vbCrLf, getURL("/v10/otworz_glosowanie_zakonczone.asp", "gid=1"))
    End Sub

    <Fact>
    Public Sub PollMenu_EditsThePoll()
        Dim f As Form1 = Okna.Form1
        f.cm_zid = 3
        f.cmenu_ankieta.PerformClick()
        Dim ankieta As form_dodaj_ankiete = Okna.form_dodaj_ankiete
        Assert.Equal("Termin następnej sesji", ankieta.sprawa.Text)
        Assert.Equal("styczeń" & vbCrLf & "luty", ankieta.odpowiedzi.Text)
        ankieta.odpowiedzi.Text &= vbCrLf & "marzec"
        ankieta.Button1.PerformClick()

        Assert.False(ankieta.Visible)
        Assert.EndsWith("Termin następnej sesji" & vbCrLf & "styczeń~~~luty~~~marzec", getURL("/v3/otworz_ankiete.asp", "gid=3"))
    End Sub

    <Fact>
    Public Sub ApproveResolutionMenu_ApprovesTheAttachmentUnderTheSuggestedNumber()
        Dim f As Form1 = Okna.Form1
        f.cm_zid = 902
        Dim punkt As String = Nothing
        Gdy_okno("uchwala_numer",
                 Sub(okno)
                     Dim u As uchwala_numer = CType(okno, uchwala_numer)
                     punkt = u.nazwa_punktu.Text & " / " & u.nazwa_zalacznika.Text & " / " & u.numer_uchwaly.Text
                     u.OK_Button.PerformClick()
                     u.Cancel_Button.PerformClick()
                 End Sub,
                 Sub() f.cmenu_zatwierdz_uchwale.PerformClick())

        Assert.Equal("Uchwała w sprawie budżetu miasta na rok 2027 / Projekt uchwały budżetowej / 1", punkt)
        ' zatwierdzonej uchwały nie można zatwierdzić ponownie ani oznaczyć jako niepodjętej
        Assert.Equal("error", getURL("/v2/pobierz_uchwale_do_zatwierdzenia.asp", "zid=902"))
        Assert.Equal("error", getURL("/v2/uchwala_niepodjeta.asp", "zid=902"))
    End Sub

    <Fact>
    Public Sub NotAdoptedMenu_MarksTheResolution()
        Okna.Form1.cm_zid = 903
        Okna.Form1.NiePodjętoToolStripMenuItem.PerformClick()

        Assert.Equal("error", getURL("/v2/pobierz_uchwale_do_zatwierdzenia.asp", "zid=903"))
    End Sub

    <Fact>
    Public Sub PollMenu_WithoutAPoll_AddsOneToThePoint()
        Dim f As Form1 = Okna.Form1
        f.cm_zid = 0
        f.cm_pid = 501
        f.cmenu_ankieta.PerformClick()
        Dim ankieta As form_dodaj_ankiete = Okna.form_dodaj_ankiete
        Assert.Equal("Otwarcie sesji i stwierdzenie prawomocności obrad", ankieta.sprawa.Text)
        ankieta.odpowiedzi.Text = "tak" & vbCrLf & "nie"
        ' zapisana ankieta trafia na stronę posiedzenia (wrzuc_ankiete) - pod Mono strona nie ma dokumentu
        Assert.Throws(Of NullReferenceException)(Sub() ankieta.Button1.PerformClick())

        Assert.EndsWith(vbCrLf & "Otwarcie sesji i stwierdzenie prawomocności obrad" & vbCrLf & "tak~~~nie", getURL("/v3/otworz_ankiete.asp", "gid=" & ankieta.glosowanie_id))
    End Sub

    <Fact>
    Public Sub DiscussionMenu_ListsWhoSignedUp()
        Dim f As Form1 = Okna.Form1
        f.ZgłośSięDoDyskusjiZrezygnujToolStripMenuItem.PerformClick()
        f.zarzadzanie_dyskusja.PerformClick()

        Assert.Contains(Application.OpenForms.Cast(Of Form)(), Function(okno) okno.Text = "Zarządzanie dyskusją")
        Assert.Contains("<li id=""d21"">Maria Nowak", Strona(adres_strony("/v7/dyskusja.asp", "sid=101")))
    End Sub

    <Fact>
    Public Sub AttendanceMenu_OpensTheList_AndMoreThanHalfPresentMakeAQuorum()
        Okna.Form1.ListaObecnościToolStripMenuItem.PerformClick()
        Assert.True(Okna.obecnosc.Visible)
        Assert.Equal(101, Okna.obecnosc.obecnoscid)

        ' członkowie rady z listy obecności; kworum to więcej niż połowa z nich
        Dim lista As String = adres_strony("/v7/obecnosc.asp", "sid=101")
        Dim lidy As List(Of String) = Text.RegularExpressions.Regex.Matches(Strona(lista), "id=""o(\d+)""").Cast(Of Text.RegularExpressions.Match)().Select(Function(m) m.Groups(1).Value).ToList()
        For i As Integer = 0 To lidy.Count \ 2 - 1
            Strona(lista & "&lid=" & lidy(i) & "&obecny=1")
        Next
        Assert.Contains("<h1 id=""kworum"">Brak kworum</h1>", Strona(adres_strony("/v7/kworum.asp", "sid=101")))
        Strona(lista & "&lid=" & lidy(lidy.Count \ 2) & "&obecny=1")
        Assert.Contains("<h1 id=""kworum"">Jest kworum</h1>", Strona(adres_strony("/v7/kworum.asp", "sid=101")))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each okno As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If okno IsNot Okna.Form1 Then okno.Close()
        Next
        Okna.Form1 = Nothing
        Okna.Logowanie = Nothing
        Net.WebRequest.DefaultWebProxy = poprzedni_proxy
    End Sub
End Class
