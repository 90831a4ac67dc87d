Imports System.Net
Imports Xunit
Imports ralrero

''' <summary>
''' Strony serwera, które program otwiera w swoich oknach przeglądarki (WebBrowser bez silnika pod
''' Mono): test pobiera je pod adresem, który buduje program, jako sekretarz na stand-inie serwera API
''' z danymi startowymi (sesja 101 z punktami 501-504, załącznikami 901-904 i głosowaniami 1-3).
''' </summary>
<Collection("globalne")>
Public Class StronyTests
    Inherits Wspolne

    Public Sub New(serwer As SerwerApi)
        MyBase.New(serwer)
    End Sub

    Private Shared Function Strona(sciezka As String, parametry As String) As String
        ' HTML entities are decoded, so assertions can use Polish letters and quotation marks as
        ' plain text.
        Return WebUtility.HtmlDecode(Pobierz(adres_strony(sciezka, parametry)))
    End Function

    <Fact>
    Public Sub StronyOkien_PokazujaDaneRadyZalogowanego_ABledneIdToError()
        ' sesja za tydzień, obecny radny Piotr Wiśniewski (kontakt 32) na sesji 101, nowy punkt z edycji porządku
        Dim termin As String = Today.AddDays(7).ToString("yyyy-MM-dd")
        ' The test requires a reply other than "0" from saving a session dated one week ahead. The
        ' info page checked below lists that session.
        Assert.NotEqual("0", getURL("/zapisz_nowa_sesje2.asp", "kid=" & kadencja & "&numer=14&sid=0&termin=" & termin & "&syg=BR.0002.14&godzina=11:00"))
        Strona("/v7/obecnosc.asp", "sid=101&lid=32&obecny=1")
        ' UrlEncode carries the Polish letters and the space of the new item's name in the query
        ' string.
        Strona("/v7/edycja_porzadku.asp", "id=101&pid=0&numer=5&nazwa=" & WebUtility.UrlEncode("Zamknięcie sesji") & "&akcja=zapisz")

        Dim info As String = Strona("/v7/info.asp", "")
        Assert.Contains("<h1>Rada Miejska w Przykładowie</h1>", info)
        Assert.Contains("Dyżury radnych w grudniu: Dyżury odbywają się w biurze rady.", info)
        Assert.Contains("Sesja nr 14 z dnia " & termin & ", godz. 11:00", info)
        Assert.Contains("<h1>Witaj, Maria Nowak</h1><p>Weryfikacja konta: etap 5 z 5</p><h2>Do uzupełnienia</h2><ul><li>PIN do głosowania</li></ul>", Strona("/v11/intro.asp", ""))
        ' uprawnienia_zaawansowane.otworz_adres: id to kontakt edytowany w oknie kontaktów
        Dim uprawnienia As String = apiurl & "/v6/uprawnienia_zaawansowane.asp?v=" & wersja_aplikacji & "&ukod=" & ukod & "&kid=" & kadencja & "&uid=" & uid & "&lnrnd=1&id="
        ' Contact 32's page lists its login and its permissions as yes or no per area.
        Dim radny As String = WebUtility.HtmlDecode(Pobierz(uprawnienia & 32))
        Assert.Contains("<p>Login: radny</p>", radny)
        Assert.Contains("<tr><td>Komisje</td><td>nie</td></tr>", radny)
        Assert.Contains("<tr><td>Głosowanie</td><td>tak</td></tr>", radny)

        ' Both session pages are expected to render the same agenda, attachments and menu
        ' callbacks. The loop applies the same checks to each.
        For Each ses As String In {Strona("/v7/posiedzenie.asp", "id=101"), Strona("/v7/posiedzenie_interaktywne.asp", "id=101")}
            Assert.Contains("<h1>Sesja nr 12 z dnia 2026-12-17</h1>", ses)
            Assert.Contains("<a href=""#"" onclick=""window.external.pokaz_menu_punktu(503);return false"">3. Uchwała w sprawie budżetu miasta na rok 2027</a>", ses)
            ' The callback passes the agenda item, the document, a third number and the title in
            ' that order, and the test fixes all four.
            Assert.Contains("onclick=""window.external.pokaz_menu_zalacznika(503, 902, 1, 'Projekt uchwały budżetowej');return false""", ses)
            Assert.Contains("onclick=""window.external.pokaz_menu_zalacznika(504, 3, 4, 'Termin następnej sesji');return false"">Termin następnej sesji</a> (gotowe)", ses)
            Assert.Contains(">5. Zamknięcie sesji</a>", ses)
        Next
        ' "1 z 4" reflects the single attendance recorded earlier in this test.
        Assert.Contains("<p>Obecnych: 1 z 4</p>", Strona("/v7/posiedzenie_interaktywne.asp", "id=101"))
        Assert.Contains("<input name=""nazwa"" value=""Zamknięcie sesji""", Strona("/v7/edycja_porzadku.asp", "id=101"))
        Assert.Contains("Anna Zielińska (2026-12-17 10:45:00): Kiedy rozpocznie się budowa nowego przedszkola?", Strona("/v7/pytania.asp", "sid=101"))
        Dim aktywnosc As String = Strona("/v7/aktywnosc_uzytkownikow.asp", "")
        ' The sign-in made before this test counts as one login for the seeded secretary.
        Assert.Contains("<tr id=""u21""><td>Maria Nowak</td><td>sekretarz</td><td>logowań: 1</td>", aktywnosc)
        Assert.Contains("<tr id=""u22""><td>Piotr Wiśniewski</td><td>radny</td><td>logowań: 0</td><td>ostatnie: nigdy</td></tr>", aktywnosc)
        Assert.Contains("<tr id=""s101""><td>Sesja nr 12 z dnia 2026-12-17</td><td>1 z 4</td><td>Piotr Wiśniewski</td></tr>", Strona("/v7/raporty_obecnosci.asp", ""))

        ' kontakt bez konta, posiedzenie spoza bazy, obcy użytkownik
        Assert.Equal("error", Pobierz(uprawnienia & 61))
        Assert.Equal("error", Strona("/v7/posiedzenie.asp", "id=999"))
        Assert.Equal("error", Strona("/v7/posiedzenie_interaktywne.asp", "id=999"))
        Assert.Equal("error", Strona("/v7/edycja_porzadku.asp", "id=999"))
        Assert.Equal("error", Strona("/v7/pytania.asp", "sid=999"))
        ' With a wrong ukod even the info page answers "error". That is why this check comes last.
        ukod = "zly"
        Assert.Equal("error", Strona("/v7/info.asp", ""))
    End Sub
End Class
