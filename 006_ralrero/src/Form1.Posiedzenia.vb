''' <summary>
''' Form1: posiedzenia (sesje rady, posiedzenia komisji i zarządu) - odświeżanie, poprzednie i następne,
''' ustawienia, menu kontekstowe posiedzenia, przerwy, czas wypowiedzi i informacja o telefonach.
''' </summary>
Partial Public Class Form1

#Region "Posiedzenia"
    Private Sub Form1_Posiedzenia_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' Co sekundę: otwarte posiedzenie jest wczytywane ponownie, gdy od ostatniego wczytania minęło
    ''' 5 minut.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If aktywna_sesja <> 0 AndAlso DateDiff(DateInterval.Second, czas_ostatniej_aktualizacji, Now) >= 300 Then
            otworz_posiedzenie(aktywna_sesja)
        End If
    End Sub

    Private Sub OdświeżPosiedzenieToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OdświeżPosiedzenieToolStripMenuItem.Click
        If aktywna_sesja <> 0 Then otworz_posiedzenie(aktywna_sesja)
    End Sub

    Private Sub PoprzedniePosiedzenieToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PoprzedniePosiedzenieToolStripMenuItem.Click
        otworz_sasiednie_posiedzenie(-1)
    End Sub

    Private Sub NastępnePosiedzenieToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NastępnePosiedzenieToolStripMenuItem.Click
        otworz_sasiednie_posiedzenie(1)
    End Sub

    Private Sub UstawieniaToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UstawieniaToolStripMenuItem1.Click
        ustawienia_posiedzenia(aktywna_sesja)
    End Sub

    ''' <summary>
    ''' Posiedzenie przed (krok -1) lub po (krok 1) otwartym, w kolejności z jego menu.
    ''' </summary>
    Private Sub otworz_sasiednie_posiedzenie(ByVal krok As Integer)
        Dim menu As ToolStripMenuItem = menu_posiedzenia_z(aktywna_sesja)
        If menu Is Nothing Then Exit Sub
        Dim lista As List(Of ToolStripMenuItem) = posiedzenia_w_menu(menu)
        Dim i As Integer = lista.FindIndex(Function(p) CInt(p.Tag) = aktywna_sesja) + krok
        If i >= 0 AndAlso i < lista.Count Then otworz_posiedzenie(CInt(lista(i).Tag))
    End Sub

    ''' <summary>
    ''' Okno ustawień posiedzenia sid: sesji rady, posiedzenia zarządu albo posiedzenia komisji -
    ''' zależnie od menu, w którym jest.
    ''' </summary>
    Private Sub ustawienia_posiedzenia(ByVal sid As Integer)
        Dim menu As ToolStripMenuItem = menu_posiedzenia_z(sid)
        If menu Is Nothing Then Exit Sub
        If menu Is menu_sesje Then
            aktywna_sesja = sid
            dodaj_nowa_sesje.ShowDialog()
        ElseIf menu Is ZarządToolStripMenuItem OrElse CInt(menu.Tag) = zarzad Then
            aktywna_komisja = sid
            edycja_posiedzenia_zarzadu.ShowDialog()
        Else
            aktywne_posiedzenie = sid
            edycja_posiedzenia.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Menu (Sesje, Zarząd albo grupa w menu Komisje), w którym jest posiedzenie sid; Nothing, gdy
    ''' go nie ma.
    ''' </summary>
    Private Function menu_posiedzenia_z(ByVal sid As Integer) As ToolStripMenuItem
        Dim menu As New List(Of ToolStripMenuItem) From {menu_sesje, ZarządToolStripMenuItem}
        menu.AddRange(menu_komisje.DropDownItems.OfType(Of ToolStripMenuItem)())
        Return menu.Find(Function(m) posiedzenia_w_menu(m).Exists(Function(p) CInt(p.Tag) = sid))
    End Function

    ''' <summary>
    ''' Posiedzenia w menu: pozycje za separatorem (przed nim są "Nowa sesja...", "Nowe posiedzenie..."
    ''' i "Ustawienia grupy...").
    ''' </summary>
    Private Function posiedzenia_w_menu(ByVal menu As ToolStripMenuItem) As List(Of ToolStripMenuItem)
        Dim lista As New List(Of ToolStripMenuItem)
        Dim za_separatorem As Boolean = False
        For Each pozycja As ToolStripItem In menu.DropDownItems
            If TypeOf pozycja Is ToolStripSeparator Then
                za_separatorem = True
            ElseIf za_separatorem AndAlso TypeOf pozycja Is ToolStripMenuItem Then
                lista.Add(CType(pozycja, ToolStripMenuItem))
            End If
        Next
        Return lista
    End Function
#End Region

#Region "Menu kontekstowe posiedzenia (Tag = numer posiedzenia)"
    ''' <summary>
    ''' Prawy przycisk na posiedzeniu w menu Sesje, Komisje lub Zarząd: menu kontekstowe tego posiedzenia.
    ''' </summary>
    Friend Sub posiedzenie_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            cmenu_posiedzenia.Tag = CType(sender, ToolStripItem).Tag
            cmenu_kod = CType(sender, ToolStripItem).Name
            cmenu_posiedzenia.Show(Cursor.Position)
        End If
    End Sub

    Private Sub PokażPosiedzenieWAsystencieToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PokażPosiedzenieWAsystencieToolStripMenuItem.Click
        sesjalive.Show()
        sesjalive.otworz_posiedzenie(CInt(cmenu_posiedzenia.Tag))
    End Sub

    Private Sub ĄdkuObradToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ĄdkuObradToolStripMenuItem.Click
        edytuj_porzadek_obrad(CInt(cmenu_posiedzenia.Tag))
    End Sub

    Private Sub cmenu_ustawienia_posiedzenia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmenu_ustawienia_posiedzenia.Click
        ustawienia_posiedzenia(CInt(cmenu_posiedzenia.Tag))
    End Sub
#End Region

#Region "Przerwa, wypowiedź, telefony"
    ''' <summary>
    ''' Przerwa: liczba minut w nazwie pozycji (mp5 ... mp60).
    ''' </summary>
    Private Sub przerwa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mp5.Click, mp10.Click, mp15.Click, mp20.Click, mp25.Click, mp30.Click, mp45.Click, mp60.Click
        przerwa_ile = CInt(CType(sender, ToolStripItem).Name.Substring(2))
        ' trwająca przerwa kończy się (serwer dostaje koniec), nowa zaczyna się od pełnego czasu
        If fPrzerwa.Visible Then fPrzerwa.Close()
        fPrzerwa.Show()
    End Sub

    ''' <summary>
    ''' Czas wypowiedzi: liczba minut na początku tekstu pozycji ("1 minuta" ... "15 minut").
    ''' </summary>
    Private Sub wypowiedz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MinutaToolStripMenuItem.Click, MinutyToolStripMenuItem.Click, MiutyToolStripMenuItem.Click, MinutyToolStripMenuItem1.Click, MinutToolStripMenuItem.Click, MinutToolStripMenuItem1.Click, MinutToolStripMenuItem2.Click
        pokaz_przemowienie(CInt(Val(CType(sender, ToolStripItem).Text)) * 60)
    End Sub

    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        pokaz_przemowienie(30)
    End Sub

    ''' <summary>
    ''' Dowolny czas wypowiedzi w minutach, wpisany w pole customczas (Enter albo kliknięcie).
    ''' </summary>
    Private Sub DowolnyCzasToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DowolnyCzasToolStripMenuItem.Click
        If IsNumeric(customczas.Text) AndAlso CDbl(customczas.Text) > 0 Then
            pokaz_przemowienie(CInt(CDbl(customczas.Text) * 60))
        End If
    End Sub

    Private Sub customczas_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles customczas.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            DowolnyCzasToolStripMenuItem.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Pasek czasu wypowiedzi odliczający podaną liczbę sekund; otwarty wcześniej zaczyna od nowa.
    ''' </summary>
    Private Sub pokaz_przemowienie(ByVal sekundy As Integer)
        If przemowienie.Visible Then przemowienie.Close()
        przemowienie.czas_wypowiedzi = sekundy \ 60
        przemowienie.Show()
        ' Load liczy koniec w pełnych minutach - tu co do sekundy (np. 30 sekund)
        przemowienie.koniec = DateAdd(DateInterval.Second, sekundy, przemowienie.poczatek)
    End Sub

    Private Sub DToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DToolStripMenuItem.Click
        telefon.Show()
    End Sub
#End Region

End Class
