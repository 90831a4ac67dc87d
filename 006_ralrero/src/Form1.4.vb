Partial Public Class Form1

    ''' <summary>
    ''' Pozycja menu z listą interpelacji; licznik nowych interpelacji ustawia
    ''' BackgroundWorkerSMS_RunWorkerCompleted.
    ''' </summary>
    Friend WithEvents interpelacje_button As New System.Windows.Forms.ToolStripMenuItem("Interpelacje i zapytania")

    Private Sub interpelacje_button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles interpelacje_button.Click
        otworz_interpelacje()
    End Sub

    ''' <summary>
    ''' Po uruchomieniu programu, gdy nikt nie jest zalogowany, otwiera okno logowania (loguje ono
    ''' samo, gdy zapamiętano klucz automatycznego logowania).
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' strona posiedzenia woła przez window.external pokaz_menu_punktu i pokaz_menu_zalacznika
        browser.ObjectForScripting = Me
        If uid = 0 Then
            Logowanie.Show()
        End If
    End Sub

    Private Sub ZalogujSięToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZalogujSięToolStripMenuItem.Click
        Logowanie.Show()
    End Sub

    Private Sub ZarzadzanieKontaktamiV2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZarzadzanieKontaktamiV2ToolStripMenuItem.Click
        kontakty.Show()
    End Sub

    ''' <summary>
    ''' Strona startowa po zalogowaniu.
    ''' </summary>
    Public Sub otworz_info()
        aktywna_sesja = 0
        browser.Url = New System.Uri(adres_strony("/v7/info.asp", ""))
    End Sub

    ''' <summary>
    ''' Otwiera posiedzenie (sesję) w głównym oknie i ustawia je jako aktywne.
    ''' </summary>
    Public Sub otworz_posiedzenie(ByVal sid As Integer)
        aktywna_sesja = sid
        czas_ostatniej_aktualizacji = Now
        browser.Url = New System.Uri(adres_strony("/v7/posiedzenie.asp", "id=" & sid))
    End Sub

    ''' <summary>
    ''' Otwiera posiedzenie w trybie interaktywnej obsługi (prowadzenie posiedzenia).
    ''' </summary>
    Public Sub otworz_interaktywnie(ByVal sid As Integer)
        aktywna_sesja = sid
        browser.Url = New System.Uri(adres_strony("/v7/posiedzenie_interaktywne.asp", "id=" & sid))
    End Sub

    ''' <summary>
    ''' Edycja porządku obrad posiedzenia na stronie serwera.
    ''' </summary>
    Public Sub edytuj_porzadek_obrad(ByVal sid As Integer)
        browser.Url = New System.Uri(adres_strony("/v7/edycja_porzadku.asp", "id=" & sid))
    End Sub

    ''' <summary>
    ''' Eksport porządku obrad do dokumentu (otwierany w przeglądarce systemowej / Wordzie).
    ''' </summary>
    Public Sub generuj_porzadek_doc_id(ByVal sid As Integer)
        Process.Start(adres_strony("/v7/porzadek_doc.asp", "id=" & sid))
    End Sub

    ''' <summary>
    ''' Głosowanie zostało zapisane - strona posiedzenia oznacza je jako zapisane.
    ''' </summary>
    Public Sub oznacz_zapisane(ByVal id As Integer)
        wywolaj_skrypt(browser, "oznacz_zapisane", id)
    End Sub

    ''' <summary>
    ''' Uchwała została zatwierdzona pod numerem nr - strona posiedzenia pokazuje numer.
    ''' </summary>
    Public Sub zatwierdzono_uchwale(ByVal zid As Integer, ByVal nr As String)
        wywolaj_skrypt(browser, "zatwierdzono_uchwale", zid, nr)
    End Sub

    ''' <summary>
    ''' Wywoływane ze strony posiedzenia: menu punktu pid.
    ''' </summary>
    Public Sub pokaz_menu_punktu(ByVal pid As Integer)
        cm_pid = pid
        cm_punkt.Show(Cursor.Position)
    End Sub

    ''' <summary>
    ''' Wywoływane ze strony posiedzenia: menu załącznika (albo głosowania, ankiety) zid typu typ w punkcie pid.
    ''' </summary>
    Public Sub pokaz_menu_zalacznika(ByVal pid As Integer, ByVal zid As Integer, ByVal typ As Integer, ByVal nazwa As String)
        cm_pid = pid
        cm_zid = zid
        cm_typ = typ
        cm_nazwa_zalacznika = nazwa
        ContextMenu.Show(Cursor.Position)
    End Sub

    ''' <summary>
    ''' Sprawdzenie nowych SMS-ów i interpelacji w tle.
    ''' </summary>
    Public Sub sms_timer_tick()
        If Not BackgroundWorkerSMS.IsBusy Then
            BackgroundWorkerSMS.RunWorkerAsync()
        End If
    End Sub

    Private Sub smstimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles smstimer.Tick
        sms_timer_tick()
    End Sub

    ''' <summary>
    ''' Oddanie własnego głosu z klawiatury (F1), także w trybie dla niedowidzących:
    ''' Tak - za, Nie - przeciw, Anuluj - wstrzymuję się.
    ''' </summary>
    Public Sub zaglosuj()
        Dim gid As String = getURL("/v7/aktywne_glosowanie.asp", "sid=" & aktywna_sesja)
        If Not IsNumeric(gid) OrElse CInt(gid) = 0 Then
            If tryb_niewidzacy Then
                My.Computer.Audio.Play(My.Resources.brak_aktywnych_glosowan, AudioPlayMode.Background)
            Else
                MsgBox("Brak aktywnych głosowań.", MsgBoxStyle.Information, "Głosowanie")
            End If
            Exit Sub
        End If
        If tryb_niewidzacy Then
            My.Computer.Audio.Play(My.Resources.glosowanie_aktywne___oddaj_swoj_glos, AudioPlayMode.Background)
        End If
        Dim glos As Integer
        Select Case MessageBox.Show("Tak - głos za" & vbCr & "Nie - głos przeciw" & vbCr & "Anuluj - wstrzymuję się", "Oddaj swój głos", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Case Windows.Forms.DialogResult.Yes
                glos = 1
            Case Windows.Forms.DialogResult.No
                glos = 2
            Case Else
                glos = 3
        End Select
        If getURL("/v7/oddaj_glos.asp", "gid=" & gid & "&glos=" & glos) = "ok" Then
            If tryb_niewidzacy Then
                Select Case glos
                    Case 1
                        My.Computer.Audio.Play(My.Resources.zaglosowano_za, AudioPlayMode.Background)
                    Case 2
                        My.Computer.Audio.Play(My.Resources.zaglosowano_przeciw, AudioPlayMode.Background)
                    Case Else
                        My.Computer.Audio.Play(My.Resources.wstrzymano_sie_od_glosu, AudioPlayMode.Background)
                End Select
            End If
        Else
            MsgBox("Nie udało się oddać głosu.", MsgBoxStyle.Critical, "Głosowanie")
        End If
    End Sub

    ''' <summary>
    ''' Otwiera adres w osobnym oknie przeglądarki o podanym tytule.
    ''' </summary>
    Public Sub browserek_load(ByVal url As String, ByVal tytul As String)
        Dim okno As New System.Windows.Forms.Form()
        okno.Text = tytul
        okno.Size = New System.Drawing.Size(1000, 700)
        okno.StartPosition = FormStartPosition.CenterScreen
        Dim przegladarka As New System.Windows.Forms.WebBrowser()
        przegladarka.Dock = DockStyle.Fill
        przegladarka.ScriptErrorsSuppressed = True
        okno.Controls.Add(przegladarka)
        przegladarka.Url = New System.Uri(url)
        okno.Show()
    End Sub

End Class
