''' <summary>
''' Zmienne i funkcje wspólne dla całego programu: dane zalogowanego użytkownika, adres serwera,
''' zapytania do serwera (getURL) oraz menu budowane po zalogowaniu.
''' </summary>
Public Module globalne

    ' adres serwera - z ustawień programu (api_url zawiera http:// lub https://)
    Public apiurl As String = My.Settings.api_url
    Public api_url As String = My.Settings.api_url
    Public wersja_aplikacji As String = GetType(globalne).Assembly.GetName().Version.ToString()

    ' dane zalogowanego użytkownika (uzupełnia logowanie)
    Public uid As Integer = 0
    Public ukod As String = ""
    Public uid_new As String = ""
    Public uzytkownik As String = ""
    Public rada As String = ""
    Public rid As Integer = 0
    Public kadencja As Integer = 0
    Public kadencja_kod As String = ""
    Public zarzad As Integer = 0
    Public email_start As String = ""
    Public kredyty As Integer = 0
    Public cena_sms As Integer = 0
    Public cena_fax As Integer = 0
    Public cena_email As Integer = 0

    ' uprawnienia
    Public upr_komunikator As Boolean = False
    Public upr_komisje As Boolean = False
    Public upr_sesje As Boolean = False
    Public upr_zarzadzanie As Boolean = False
    Public upr_eksport As Boolean = False
    Public upr_import As Boolean = False
    Public upr_nadawanie_uprawnien As Boolean = False
    Public upr_glosowanie As Boolean = False
    Public upr_dyskusja As Boolean = False
    Public upr_sms As Boolean = False
    Public upr_informator As Boolean = False
    Public upr_biplo As Boolean = False
    Public upr_interpelacje As Boolean = False
    Public pokaz_opcje As Boolean = True

    ' stan programu
    Public aktywna_sesja As Integer = 0
    Public aktywna_komisja As Integer = 0
    Public aktywne_posiedzenie As Integer = 0
    Public edytowany_kontakt As Integer = 0
    Public nowy_kontakt_grupa As Integer = 0
    Public przerwa_ile As Integer = 0
    Public tryb_niewidzacy As Boolean = My.Settings.tryb_niewidzacy
    Public graj_dzwiek As Boolean = My.Settings.wlacz_dzwiek

    Private statusy_zadan As New List(Of status_zadania)
    Private ReadOnly los As New Random()

    ''' <summary>
    ''' Statusy zadań harmonogramu; pobierane z serwera przy pierwszym użyciu
    ''' (wiersze "id###nazwa").
    ''' </summary>
    Public ReadOnly Property tstatusy As List(Of status_zadania)
        Get
            If statusy_zadan.Count = 0 Then
                For Each wiersz As String In Split(getURL("/v2/pobierz_statusy.asp", ""), vbCrLf)
                    Dim pola() As String = Split(wiersz, "###")
                    If UBound(pola) >= 1 AndAlso IsNumeric(pola(0)) Then
                        statusy_zadan.Add(New status_zadania With {.id = CInt(pola(0)), .nazwa = pola(1)})
                    End If
                Next
            End If
            Return statusy_zadan
        End Get
    End Property

#Region "Zapytania do serwera"
    ''' <summary>
    ''' Wysyła zapytanie POST (UTF-8) pod podany adres i zwraca treść odpowiedzi.
    ''' Przy błędzie połączenia zwraca "error".
    ''' </summary>
    Friend Function wyslij_zapytanie(ByVal adres As String, ByVal dane As String) As String
        Try
            Dim zapytanie As Net.HttpWebRequest = CType(Net.WebRequest.Create(adres), Net.HttpWebRequest)
            zapytanie.Method = "POST"
            zapytanie.ContentType = "application/x-www-form-urlencoded; charset=utf-8"
            zapytanie.Timeout = 60000
            Dim bajty() As Byte = Text.Encoding.UTF8.GetBytes(dane)
            zapytanie.ContentLength = bajty.Length
            Using strumien As IO.Stream = zapytanie.GetRequestStream()
                strumien.Write(bajty, 0, bajty.Length)
            End Using
            Using odpowiedz As Net.WebResponse = zapytanie.GetResponse()
                Using czytnik As New IO.StreamReader(odpowiedz.GetResponseStream(), Text.Encoding.UTF8)
                    Return czytnik.ReadToEnd()
                End Using
            End Using
        Catch ex As Net.WebException
            Return "error"
        End Try
    End Function

    ''' <summary>
    ''' Zapytanie do serwera: apiurl &amp; path, parametry params oraz uid i ukod zalogowanego
    ''' użytkownika. Nie dotyka formularzy, więc można go wołać z BackgroundWorkera.
    ''' </summary>
    Public Function getURL(ByVal path As String, ByVal params As String) As String
        Dim dane As String = "uid=" & uid & "&ukod=" & ukod
        If params <> "" Then dane = params & "&" & dane
        Return wyslij_zapytanie(apiurl & path, dane)
    End Function

    ''' <summary>
    ''' Adres strony serwera pokazywanej w programie, z parametrami v, ukod, kid, uid i lnrnd
    ''' (losowy, żeby przeglądarka nie brała strony z pamięci podręcznej).
    ''' </summary>
    Public Function adres_strony(ByVal strona As String, ByVal params As String) As String
        Dim lnrnd As Integer = los.Next(0, 1000000)
        If params <> "" Then params &= "&"
        Return apiurl & strona & "?" & params & "v=" & wersja_aplikacji & "&ukod=" & ukod & "&kid=" & kadencja & "&uid=" & uid & "&lnrnd=" & lnrnd
    End Function

    ''' <summary>
    ''' Wywołuje funkcję skryptu strony w przeglądarce, o ile strona jest wczytana.
    ''' </summary>
    Public Sub wywolaj_skrypt(ByVal przegladarka As WebBrowser, ByVal funkcja As String, ByVal ParamArray argumenty() As Object)
        If przegladarka.Document IsNot Nothing Then
            przegladarka.Document.InvokeScript(funkcja, argumenty)
        End If
    End Sub

    ''' <summary>
    ''' Sprawdza, czy serwer odpowiada.
    ''' </summary>
    Public Function IsConnectionAvailable() As Boolean
        Try
            Dim zapytanie As Net.WebRequest = Net.WebRequest.Create(apiurl)
            zapytanie.Timeout = 5000
            Using odpowiedz As Net.WebResponse = zapytanie.GetResponse()
                Return True
            End Using
        Catch ex As Net.WebException
            ' serwer odpowiedział kodem błędu - połączenie jest
            Return ex.Response IsNot Nothing
        End Try
    End Function

    ''' <summary>
    ''' Odświeża stan konta (kredyty) i pokazuje go na pasku stanu.
    ''' </summary>
    Public Sub pobierz_kredyty()
        Dim odp As String = getURL("/pobierz_kredyty.asp", "")
        If IsNumeric(odp) Then
            kredyty = CInt(odp)
            Form1.kredyty2.Text = kredyty
        End If
    End Sub

    ''' <summary>
    ''' Wysyła na serwer pliki PDF faxu o numerze zwróconym przez /wyslij_fax.asp.
    ''' </summary>
    Public Sub sendfax(ByVal id As String, ByVal pliki() As String)
        Using wc As New Net.WebClient()
            For Each plik As String In pliki
                wc.UploadFile(apiurl & "/wyslij_fax_plik.asp?fid=" & Web.HttpUtility.UrlEncode(id) & "&uid=" & uid & "&ukod=" & ukod, plik)
            Next
        End Using
    End Sub
#End Region

#Region "Pomocnicze"
    ''' <summary>
    ''' Typowe rozmiary czcionek w liście edytora tekstu; zaznaczony jest rozmiar bieżący.
    ''' </summary>
    Public Sub wypelnij_rozmiary_czcionek(ByVal lista As ToolStripComboBox, ByVal biezacy As Single)
        lista.Items.Clear()
        For Each rozmiar As Integer In New Integer() {8, 9, 10, 11, 12, 14, 16, 18, 20, 22, 24, 26, 28, 36, 48, 72}
            lista.Items.Add(rozmiar.ToString())
        Next
        lista.Text = biezacy.ToString()
    End Sub

    ''' <summary>
    ''' Liczba stron pliku PDF (obiekty /Type /Page).
    ''' </summary>
    Public Function liczpdf(ByVal fi As IO.FileInfo) As Integer
        Dim tresc As String = Text.Encoding.GetEncoding(28591).GetString(IO.File.ReadAllBytes(fi.FullName))
        Return Text.RegularExpressions.Regex.Matches(tresc, "/Type\s*/Page(?![A-Za-z])").Count
    End Function

    ''' <summary>
    ''' Tagi elementów listy rozdzielone przecinkami, np. "12,7,30".
    ''' </summary>
    Public Function get_tagi(ByVal lista As ListView) As String
        Dim tagi As New List(Of String)
        For Each element As ListViewItem In lista.Items
            tagi.Add(CStr(element.Tag))
        Next
        Return String.Join(",", tagi)
    End Function

    ''' <summary>
    ''' Dopisuje do listy adresatów elementy źródła (Tag = numer kontaktu), pomijając te, które
    ''' już na niej są.
    ''' </summary>
    Public Sub dodaj_adresatow(ByVal zrodlo As IEnumerable, ByVal cel As ListView)
        For Each element As ListViewItem In zrodlo
            Dim jest As Boolean = False
            For Each adresat As ListViewItem In cel.Items
                If CStr(adresat.Tag) = CStr(element.Tag) AndAlso adresat.Text = element.Text Then jest = True : Exit For
            Next
            If Not jest Then
                With cel.Items.Add(element.Text)
                    .Tag = element.Tag
                    .ImageIndex = 0
                    .ToolTipText = element.Text
                End With
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adres e-mail w postaci nazwa@domena.pl
    ''' </summary>
    Public Function sprawdz_email(ByVal email As String) As Boolean
        Return Text.RegularExpressions.Regex.IsMatch(email, "^[A-Za-z0-9._%+-]+@[A-Za-z0-9-]+(\.[A-Za-z0-9-]+)*\.[A-Za-z]{2,}$")
    End Function

    ''' <summary>
    ''' SMS może zawierać tylko znaki alfabetu GSM (bez polskich liter).
    ''' </summary>
    Public Function sprawdz_sms(ByVal tresc As String) As Boolean
        Const dozwolone As String = "@£$¥èéùìòÇØøÅåΔ_ΦΓΛΩΠΨΣΘΞÆæßÉ!""#¤%&'()*+,-./:;<=>?¡ÄÖÑÜ§¿äöñüà^{}\[~]|€" & vbCr & vbLf
        For Each znak As Char In tresc
            If Not (Char.IsLetterOrDigit(znak) AndAlso AscW(znak) < 128) AndAlso znak <> " "c AndAlso dozwolone.IndexOf(znak) < 0 Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Zamienia polskie litery na ich odpowiedniki bez ogonków, np. "Łódź" na "Lodz".
    ''' </summary>
    Public Function usun_polskie_znaki(ByVal tekst As String) As String
        Const polskie As String = "ąćęłńóśźżĄĆĘŁŃÓŚŹŻ"
        Const zamiana As String = "acelnoszzACELNOSZZ"
        Dim wynik As New Text.StringBuilder(tekst)
        For i As Integer = 0 To wynik.Length - 1
            Dim p As Integer = polskie.IndexOf(wynik(i))
            If p >= 0 Then wynik(i) = zamiana(p)
        Next
        Return wynik.ToString()
    End Function

    ''' <summary>
    ''' Data w postaci przyjmowanej przez serwer: rrrr-mm-dd.
    ''' </summary>
    Public Function formatuj_date(ByVal data As Date) As String
        Return data.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Losowy ciąg liter i cyfr o podanej długości (np. hasło).
    ''' </summary>
    Public Function GenerateString(ByVal dlugosc As Integer) As String
        Const znaki As String = "abcdefghijkmnpqrstuvwxyzABCDEFGHJKLMNPQRSTUVWXYZ23456789"
        Dim wynik As New Text.StringBuilder()
        Using rng As New Security.Cryptography.RNGCryptoServiceProvider()
            Dim bajt(0) As Byte
            While wynik.Length < dlugosc
                rng.GetBytes(bajt)
                ' odrzucenie końcówki zakresu, żeby każdy znak był równie prawdopodobny
                If bajt(0) < 256 - (256 Mod znaki.Length) Then wynik.Append(znaki(bajt(0) Mod znaki.Length))
            End While
        End Using
        Return wynik.ToString()
    End Function

    ''' <summary>
    ''' Liczba zapisana cyframi rzymskimi, np. 12 -> XII, 1994 -> MCMXCIV.
    ''' </summary>
    Public Function RomanNum(ByVal liczba As Object) As String
        Dim n As Integer = CInt(liczba)
        Dim wartosci() As Integer = {1000, 900, 500, 400, 100, 90, 50, 40, 10, 9, 5, 4, 1}
        Dim symbole() As String = {"M", "CM", "D", "CD", "C", "XC", "L", "XL", "X", "IX", "V", "IV", "I"}
        Dim wynik As String = ""
        For i As Integer = 0 To wartosci.Length - 1
            While n >= wartosci(i)
                wynik &= symbole(i)
                n -= wartosci(i)
            End While
        Next
        Return wynik
    End Function
#End Region

#Region "Menu programu"
    ''' <summary>
    ''' Wczytuje grupy (komisje) kadencji do menu Komisje oraz, z sesjami rady i zarządem, do okna wyboru posiedzenia.
    ''' Odpowiedź: wiersze "id$$$nazwa", każdy zakończony CRLF.
    ''' </summary>
    Public Sub wczytaj_grupy(ByVal kid As Integer)
        Dim dane As String = getURL("/v7/pobierz_grupy_menu.asp", "kid=" & kid)
        If dane = "error" Then Exit Sub
        usun_pozycje(Form1.menu_komisje)
        For Each wiersz As String In Split(dane, vbCrLf)
            Dim pola() As String = Split(wiersz, "$$$")
            If UBound(pola) < 1 Then Continue For
            Dim gid As Integer = CInt(pola(0))
            Dim grupa As ToolStripMenuItem = dodaj_pozycje(Form1.menu_komisje, pola(1), gid, Nothing)
            grupa.Name = "grupa" & gid
            dodaj_pozycje(grupa, "Nowe posiedzenie...", gid, AddressOf nowe_posiedzenie_Click)
            dodaj_pozycje(grupa, "Ustawienia grupy...", gid, AddressOf ustawienia_grupy_Click)
            grupa.DropDownItems.Add(New ToolStripSeparator() With {.Tag = 0})
        Next
        ' węzły sesji rady (grupa 0) i zarządu, jak w menu Sesje i Zarząd
        wybierz_posiedzenie.wczytaj_grupy("0$$$Sesje Rady" & vbCrLf & If(zarzad <> 0, zarzad & "$$$Zarząd" & vbCrLf, "") & dane)
    End Sub

    ''' <summary>
    ''' Wczytuje posiedzenia kadencji do menu: grupa 0 to sesje rady (menu Sesje), pozostałe trafiają
    ''' pod swoją grupę w menu Komisje. Odpowiedź: wiersze "id_grupy$$$id$$$nr$$$robocze$$$opis$$$kod".
    ''' </summary>
    Public Sub wczytaj_posiedzenia(ByVal kid As Integer)
        Dim dane As String = getURL("/v7/pobierz_posiedzenia_menu.asp", "kid=" & kid)
        If dane = "error" Then Exit Sub
        usun_pozycje(Form1.menu_sesje)
        dodaj_pozycje(Form1.menu_sesje, "Nowa sesja...", 0, AddressOf nowa_sesja_Click)
        Form1.menu_sesje.DropDownItems.Add(New ToolStripSeparator() With {.Tag = 0})
        For Each wiersz As String In Split(dane, vbCrLf)
            Dim pola() As String = Split(wiersz, "$$$")
            If UBound(pola) < 4 Then Continue For
            Dim cel As ToolStripMenuItem = Form1.menu_sesje
            If pola(0) <> "0" Then
                Dim znalezione() As ToolStripItem = Form1.menu_komisje.DropDownItems.Find("grupa" & pola(0), False)
                If znalezione.Length = 0 Then Continue For
                cel = CType(znalezione(0), ToolStripMenuItem)
            End If
            dodaj_posiedzenie(cel, pola)
        Next
        wybierz_posiedzenie.wczytaj_posiedzenia(dane)
    End Sub

    ''' <summary>
    ''' Posiedzenia zarządu (grupa zarzad) w menu Zarząd.
    ''' </summary>
    Public Sub wczytaj_zarzad_do_menu(ByVal kid As Integer)
        Dim dane As String = getURL("/v7/pobierz_posiedzenia_menu.asp", "kid=" & kid & "&gid=" & zarzad)
        If dane = "error" Then Exit Sub
        usun_pozycje(Form1.ZarządToolStripMenuItem)
        dodaj_pozycje(Form1.ZarządToolStripMenuItem, "Nowe posiedzenie zarządu...", zarzad, AddressOf nowe_posiedzenie_zarzadu_Click)
        Form1.ZarządToolStripMenuItem.DropDownItems.Add(New ToolStripSeparator() With {.Tag = 0})
        For Each wiersz As String In Split(dane, vbCrLf)
            Dim pola() As String = Split(wiersz, "$$$")
            If UBound(pola) >= 4 AndAlso pola(0) = CStr(zarzad) Then dodaj_posiedzenie(Form1.ZarządToolStripMenuItem, pola)
        Next
    End Sub

    ''' <summary>
    ''' Rejestry dokumentów w menu Rejestr. Odpowiedź: wiersze "id$$$typ$$$nazwa".
    ''' </summary>
    Public Sub wczytaj_rejestry(ByVal kid As Integer)
        Dim dane As String = getURL("/v7/pobierz_rejestry_menu.asp", "kid=" & kid)
        If dane = "error" Then Exit Sub
        usun_pozycje(Form1.rejestr)
        dodaj_pozycje(Form1.rejestr, "Wszystkie rejestry", 0, AddressOf rejestr_Click)
        For Each wiersz As String In Split(dane, vbCrLf)
            Dim pola() As String = Split(wiersz, "$$$")
            If UBound(pola) < 2 Then Continue For
            ' typ rejestru w nazwie pozycji
            Dim pozycja As ToolStripMenuItem = dodaj_pozycje(Form1.rejestr, pola(2), CInt(pola(0)), AddressOf rejestr_Click)
            pozycja.Name = pola(1)
            If upr_zarzadzanie Then AddHandler pozycja.MouseDown, AddressOf Form1.rejestr_MouseDown
        Next
        If upr_zarzadzanie Then dodaj_pozycje(Form1.rejestr, "Nowy rejestr...", 0, AddressOf nowy_rejestr_Click)
    End Sub

    ''' <summary>
    ''' Ponowne wczytanie grup i posiedzeń (np. po zmianie grupy).
    ''' </summary>
    Public Sub odswiez_menu(ByVal kid As Integer)
        wczytaj_grupy(kid)
        wczytaj_posiedzenia(kid)
        If zarzad <> 0 Then wczytaj_zarzad_do_menu(kid)
    End Sub

    ''' <summary>
    ''' Po zapisaniu sesji lub posiedzenia: odświeża menu i otwarte posiedzenie.
    ''' </summary>
    Public Sub odswiez()
        odswiez_menu(kadencja)
        If aktywna_sesja <> 0 Then Form1.otworz_posiedzenie(aktywna_sesja)
    End Sub

    ' pozycje dodane przez program mają Tag typu Integer - tylko one są usuwane przy odświeżaniu
    Private Sub usun_pozycje(ByVal menu As ToolStripMenuItem)
        For i As Integer = menu.DropDownItems.Count - 1 To 0 Step -1
            Dim pozycja As ToolStripItem = menu.DropDownItems(i)
            If TypeOf pozycja.Tag Is Integer Then
                ' rozwinięta pozycja zamknięta przed usunięciem (pod Mono zostałaby na ekranie)
                If TypeOf pozycja Is ToolStripMenuItem Then CType(pozycja, ToolStripMenuItem).HideDropDown()
                menu.DropDownItems.RemoveAt(i)
            End If
        Next
    End Sub

    Private Function dodaj_pozycje(ByVal menu As ToolStripMenuItem, ByVal tekst As String, ByVal id As Integer, ByVal obsluga As EventHandler) As ToolStripMenuItem
        Dim pozycja As New ToolStripMenuItem(tekst)
        pozycja.Tag = id
        If obsluga IsNot Nothing Then AddHandler pozycja.Click, obsluga
        menu.DropDownItems.Add(pozycja)
        Return pozycja
    End Function

    ' pola: id_grupy, id, nr, robocze, opis, kod strony publicznej; posiedzenie robocze jest oznaczone
    Private Sub dodaj_posiedzenie(ByVal menu As ToolStripMenuItem, ByVal pola() As String)
        Dim pozycja As ToolStripMenuItem = dodaj_pozycje(menu, pola(4), CInt(pola(1)), AddressOf posiedzenie_Click)
        pozycja.Name = pola(5)
        If pola(3) = "1" Then pozycja.Text &= " (robocze)"
        AddHandler pozycja.MouseDown, AddressOf Form1.posiedzenie_MouseDown
        If upr_eksport Then dodaj_pozycje(pozycja, "Eksportuj załączniki na serwer", CInt(pola(1)), AddressOf eksport.synchronizuj)
        If upr_import Then dodaj_pozycje(pozycja, "Pobierz załączniki z serwera", CInt(pola(1)), AddressOf eksport.importuj)
    End Sub

    Private Sub posiedzenie_Click(ByVal sender As Object, ByVal e As EventArgs)
        Form1.otworz_posiedzenie(CInt(CType(sender, ToolStripItem).Tag))
    End Sub

    Private Sub nowa_sesja_Click(ByVal sender As Object, ByVal e As EventArgs)
        aktywna_sesja = 0
        dodaj_nowa_sesje.ShowDialog()
    End Sub

    Private Sub nowe_posiedzenie_Click(ByVal sender As Object, ByVal e As EventArgs)
        aktywna_komisja = CInt(CType(sender, ToolStripItem).Tag)
        dodaj_nowe_posiedzenie.ShowDialog()
    End Sub

    Private Sub nowe_posiedzenie_zarzadu_Click(ByVal sender As Object, ByVal e As EventArgs)
        aktywna_komisja = 0
        edycja_posiedzenia_zarzadu.ShowDialog()
    End Sub

    Private Sub ustawienia_grupy_Click(ByVal sender As Object, ByVal e As EventArgs)
        nowagrupa.grupa_numer = CInt(CType(sender, ToolStripItem).Tag)
        nowagrupa.ShowDialog()
    End Sub

    Private Sub rejestr_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim okno As New rejestr_uchwal
        okno.numer_rejestru = CInt(CType(sender, ToolStripItem).Tag)
        okno.typ_rejestru = Val(CType(sender, ToolStripItem).Name)
        okno.Show()
    End Sub

    Private Sub nowy_rejestr_Click(ByVal sender As Object, ByVal e As EventArgs)
        rejestr_edycja.rejestr_numer = 0
        rejestr_edycja.ShowDialog()
    End Sub
#End Region

End Module

''' <summary>
''' Status zadania harmonogramu (lista tstatusy).
''' </summary>
Public Class status_zadania
    Public id As Integer
    Public nazwa As String
End Class
