Partial Public Class Form1

    ''' <summary>
    ''' Głosowania do punktu porządku obrad (cm_pid): importer, jedno głosowanie w każdym wierszu.
    ''' </summary>
    Private Sub cm_punkt_glosowanie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cm_punkt_glosowanie.Click
        importer_glosowan.punkt = cm_pid
        importer_glosowan.otwieracz = 1
        importer_glosowan.Show()
    End Sub

    ''' <summary>
    ''' Głosowanie cm_zid: zakończone (zapisane) - jego ustawienia, pozostałe - panel prowadzenia głosowania.
    ''' </summary>
    Private Sub cmenu_glosowanie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmenu_glosowanie.Click
        If InStr(getURL("/v10/otworz_glosowanie_zakonczone.asp", "gid=" & cm_zid), "error") = 0 Then
            glosowanie_zakonczone_ustawienia.glosowanie_id = cm_zid
            glosowanie_zakonczone_ustawienia.punkt = cm_pid
            glosowanie_zakonczone_ustawienia.otwieracz = 1
            glosowanie_zakonczone_ustawienia.ShowDialog()
        Else
            panel_glosowania.glosowanie = cm_zid
            panel_glosowania.otwieracz = 1
            panel_glosowania.Show()
        End If
    End Sub

    ''' <summary>
    ''' Ankieta cm_zid do edycji; bez ankiety (cm_zid = 0) - nowa ankieta w punkcie cm_pid.
    ''' </summary>
    Private Sub cmenu_ankieta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmenu_ankieta.Click
        If cm_zid <> 0 Then
            form_dodaj_ankiete.glosowanie_id = cm_zid
        Else
            form_dodaj_ankiete.punkt = cm_pid
        End If
        form_dodaj_ankiete.wolacz = 1
        form_dodaj_ankiete.Show()
    End Sub

    ''' <summary>
    ''' Projekt uchwały dodaje się do punktu jak każdy załącznik; zatwierdza się go potem z menu
    ''' załącznika (Zatwierdź uchwałę / Nie podjęto).
    ''' </summary>
    Private Sub cm_punkt_uchwala_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cm_punkt_uchwala.Click
        cm_punkt_zalacznik.PerformClick()
    End Sub

    Private Sub cmenu_zatwierdz_uchwale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmenu_zatwierdz_uchwale.Click
        uchwala_numer.zid = cm_zid
        uchwala_numer.cm_zid = cm_zid
        uchwala_numer.sesja = aktywna_sesja
        uchwala_numer.otwieracz = 1
        uchwala_numer.ShowDialog()
    End Sub

    ''' <summary>
    ''' Uchwała cm_zid nie została podjęta - strona posiedzenia pokazuje to zamiast numeru.
    ''' </summary>
    Private Sub NiePodjętoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NiePodjętoToolStripMenuItem.Click
        If getURL("/v2/uchwala_niepodjeta.asp", "zid=" & cm_zid) = "ok" Then
            zatwierdzono_uchwale(cm_zid, "nie podjęto")
        Else
            MsgBox("Oznaczenie uchwały nie powiodło się.")
        End If
    End Sub

    ''' <summary>
    ''' Oddanie własnego głosu w trwającym głosowaniu posiedzenia.
    ''' </summary>
    Private Sub GłosowanieToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GłosowanieToolStripMenuItem1.Click
        zaglosuj()
    End Sub

    ''' <summary>
    ''' Panel głosowania aktywnego posiedzenia (głosowanie 0 - trwające głosowanie posiedzenia).
    ''' </summary>
    Private Sub GłosowanieToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GłosowanieToolStripMenuItem.Click
        panel_glosowania.glosowanie = 0
        panel_glosowania.otwieracz = 1
        panel_glosowania.Show()
    End Sub

    Private Sub ListaObecnościToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListaObecnościToolStripMenuItem.Click
        obecnosc.obecnoscid = aktywna_sesja
        obecnosc.Show()
    End Sub

    ''' <summary>
    ''' Lista zgłoszonych do dyskusji na stronie serwera.
    ''' </summary>
    Private Sub zarzadzanie_dyskusja_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles zarzadzanie_dyskusja.Click
        browserek_load(adres_strony("/v7/dyskusja.asp", "sid=" & aktywna_sesja), "Zarządzanie dyskusją")
    End Sub

    Private Sub ZarzadzaniePytaniamiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZarzadzaniePytaniamiToolStripMenuItem.Click
        browserek_load(adres_strony("/v7/pytania.asp", "sid=" & aktywna_sesja), "Zarządzanie pytaniami")
    End Sub

    ''' <summary>
    ''' Gdy przeglądarka ma fokus, F1 nie dociera do formularza - oddanie głosu z klawiatury.
    ''' </summary>
    Private Sub browser_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles browser.PreviewKeyDown
        If e.KeyCode = Keys.F1 Then
            e.IsInputKey = True
            zaglosuj()
        End If
    End Sub

End Class
