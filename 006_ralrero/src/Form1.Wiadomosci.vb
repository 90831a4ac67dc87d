''' <summary>
''' Korespondencja z menu głównego okna (SMS, e-mail, zaproszenia, archiwa SMS i e-mail), stan konta
''' (kredyty) na pasku stanu oraz komunikator: lista użytkowników, rozmowa w oknie Form2, wylogowanie.
''' </summary>
Partial Public Class Form1

    Private Sub menu_wyslij_sms_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_wyslij_sms.Click
        fsms.Show()
    End Sub

    Private Sub menu_wyslij_email_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_wyslij_email.Click
        email_new.Show()
    End Sub

    Private Sub menu_zaproszenia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_zaproszenia.Click
        edytor_zaproszen.Show()
    End Sub

    Private Sub ArchiwumSMSToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ArchiwumSMSToolStripMenuItem.Click
        browserek_load(adres_strony("/v7/archiwum_sms.asp", ""), "Archiwum SMS")
    End Sub

    Private Sub ArchiwumEMAILToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ArchiwumEMAILToolStripMenuItem.Click
        browserek_load(adres_strony("/v7/archiwum_email.asp", ""), "Archiwum e-mail")
    End Sub

    ''' <summary>
    ''' Kliknięcie stanu konta na pasku stanu odświeża go z serwera.
    ''' </summary>
    Private Sub kredyty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kredyty1.Click, kredyty2.Click
        pobierz_kredyty()
    End Sub

#Region "Komunikator"
    ''' <summary>
    ''' Włącza komunikator: panel z listą użytkowników rady (wiersze "uid###nazwa###1 gdy dostępny").
    ''' </summary>
    Private Sub menu_komunikator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_komunikator.Click
        Dim dane As String = getURL("/v7/komunikator_uzytkownicy.asp", "")
        If dane = "error" Then
            chat_status.Text = "Niedostępny"
            Exit Sub
        End If
        users.Items.Clear()
        For Each wiersz As String In Split(dane, vbCrLf)
            Dim pola() As String = Split(wiersz, "###")
            If UBound(pola) < 2 Then Continue For
            With users.Items.Add(pola(1))
                .Tag = pola(0)
                If pola(2) <> "1" Then .ForeColor = Color.Gray
            End With
        Next
        chat_status.Text = "Dostępny"
        Panel1.Visible = True
    End Sub

    ''' <summary>
    ''' Otwiera rozmowę z użytkownikiem wybranym na liście (okno Form2 o nazwie = jego numer).
    ''' </summary>
    Private Sub users_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles users.ItemActivate
        Dim osoba As ListViewItem = users.SelectedItems(0)
        For Each okno As Form In Application.OpenForms
            If TypeOf okno Is Form2 AndAlso okno.Name = CStr(osoba.Tag) Then
                okno.Activate()
                Exit Sub
            End If
        Next
        Dim rozmowa As New Form2()
        rozmowa.Name = CStr(osoba.Tag)
        rozmowa.Text = osoba.Text
        rozmowa.Show()
    End Sub

    Private Sub wyloguj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles wyloguj.Click
        getURL("/v7/komunikator_wyloguj.asp", "")
        users.Items.Clear()
        chat_status.Text = "Niedostępny"
        Panel1.Visible = False
    End Sub
#End Region

End Class
