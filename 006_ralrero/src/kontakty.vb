''' <summary>
''' Zarządzanie kontaktami: lista kontaktów pogrupowana według grup (grupa_lista, Tag = numer
''' kontaktu), edycja kontaktów i grup, uprawnienia oraz wysyłanie SMS, e-mail, faxów i
''' korespondencji do zaznaczonych kontaktów.
''' </summary>
Public Class kontakty
    ''' <summary>
    ''' Wszystkie kontakty (każdy raz), z telefonem i faxem dla SMS i faxów.
    ''' </summary>
    Public tkontakty As New List(Of kontakt2)
    ''' <summary>
    ''' Grupa otwierana w edycja_grupy (0 = nowa grupa).
    ''' </summary>
    Public grupa_do_edycji As Integer = 0

    ''' <summary>
    ''' The list is filled from the server each time the form loads, and the edit buttons below
    ''' reload it again after their modal dialogs close.
    ''' </summary>
    Private Sub kontakty_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        wczytaj_kontakty()
    End Sub

    ''' <summary>
    ''' Wczytuje kontakty z serwera. Wiersze odpowiedzi:
    ''' "id~imię~nazwisko~stanowisko~telefon~fax~email~id_grupy~nazwa_grupy", jeden na każdą
    ''' grupę kontaktu.
    ''' </summary>
    Public Sub wczytaj_kontakty()
        ' Only contacts of the current term (kadencja) are fetched. An "error" reply exits before
        ' anything is cleared, so the previous list and tkontakty stay as they were.
        Dim dane As String = getURL("/v7/pobierz_kontakty.asp", "kid=" & kadencja)
        If dane = "error" Then Exit Sub
        tkontakty.Clear()
        grupa_lista.BeginUpdate()
        grupa_lista.Items.Clear()
        grupa_lista.Groups.Clear()
        ' Rows with fewer than nine fields are skipped, including the empty piece after a trailing
        ' line break. The first field must be numeric for CInt.
        For Each wiersz As String In Split(dane, vbCrLf)
            Dim pola() As String = Split(wiersz, "~")
            If UBound(pola) < 8 Then Continue For
            Dim kid As Integer = CInt(pola(0))
            ' A contact in several groups arrives as several rows. For contact 7 in groups 2 and
            ' 5, tkontakty gets one entry, built from the first row, while the list gets two
            ' items, one under each group.
            If Not tkontakty.Exists(Function(k) k.kid = kid) Then
                tkontakty.Add(New kontakt2 With {.kid = kid, .kimie = pola(1), .knazwisko = pola(2), .knazwa = pola(3), .ktelefon = pola(4), .kfax = pola(5), .kemail = pola(6)})
            End If
            ' Groups are keyed by the group id text. The header name comes from the first row of
            ' that group, and later rows reuse the existing group.
            Dim grupa As ListViewGroup = grupa_lista.Groups(pola(7))
            If grupa Is Nothing Then grupa = grupa_lista.Groups.Add(pola(7), pola(8))
            ' The columns are surname with first name, position, phone and e-mail. The Tag holds
            ' the contact number that zaznaczony_kontakt returns.
            Dim pozycja As New ListViewItem(New String() {pola(2) & " " & pola(1), pola(3), pola(4), pola(6)}, 0, grupa)
            pozycja.Tag = kid
            grupa_lista.Items.Add(pozycja)
        Next
        grupa_lista.EndUpdate()
    End Sub

    ' numer pierwszego zaznaczonego kontaktu (0 gdy nic nie zaznaczono)
    Private Function zaznaczony_kontakt() As Integer
        ' Only the first selected item counts. With none selected, the user is told and 0 is
        ' returned, which every caller treats as nothing to do.
        If grupa_lista.SelectedItems.Count = 0 Then
            MsgBox("Zaznacz kontakt na liście.")
            Return 0
        End If
        Return CInt(grupa_lista.SelectedItems(0).Tag)
    End Function

    ' grupa pierwszego zaznaczonego kontaktu (0 gdy nic nie zaznaczono)
    Private Function zaznaczona_grupa() As Integer
        ' Unlike zaznaczony_kontakt, this gives no message. The group name is read with Val, so a
        ' non-numeric name also yields 0.
        If grupa_lista.SelectedItems.Count = 0 OrElse grupa_lista.SelectedItems(0).Group Is Nothing Then Return 0
        Return CInt(Val(grupa_lista.SelectedItems(0).Group.Name))
    End Function

    ''' <summary>
    ''' edytowany_kontakt is set to 0, and nowy_kontakt_grupa to the group of the highlighted row (0
    ''' when nothing is selected), before the modal editor opens. The list is reloaded once the
    ''' editor closes.
    ''' </summary>
    Private Sub bnowy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnowy.Click
        edytowany_kontakt = 0
        nowy_kontakt_grupa = zaznaczona_grupa()
        edycja_kontaktu.ShowDialog()
        wczytaj_kontakty()
    End Sub

    ''' <summary>
    ''' This also handles ItemActivate, so activating a row edits it just as the button does.
    ''' </summary>
    Private Sub bedytuj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bedytuj.Click, grupa_lista.ItemActivate
        Dim lid As Integer = zaznaczony_kontakt()
        If lid = 0 Then Exit Sub
        edytowany_kontakt = lid
        edycja_kontaktu.ShowDialog()
        wczytaj_kontakty()
    End Sub

    ''' <summary>
    ''' No reload follows this dialog, unlike the contact editor.
    ''' </summary>
    Private Sub bgrupy_kontaktu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bgrupy_kontaktu.Click
        Dim lid As Integer = zaznaczony_kontakt()
        If lid = 0 Then Exit Sub
        edytowany_kontakt = lid
        ludzie_grupy.ShowDialog()
    End Sub

    Private Sub buprawnienia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buprawnienia.Click
        Dim lid As Integer = zaznaczony_kontakt()
        If lid = 0 Then Exit Sub
        edytowany_kontakt = lid
        ' bez ShowDialog: przyciski Zapisz i Zaawansowane mają DialogResult, który zamykałby okno dialogowe
        uprawnienia_globalne.Show()
    End Sub

    Private Sub binformacje_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles binformacje.Click
        Dim lid As Integer = zaznaczony_kontakt()
        If lid = 0 Then Exit Sub
        Dialog1.lid = lid
        Dialog1.ShowDialog()
    End Sub

    ''' <summary>
    ''' grupa_numer is reset to 0 before the modal dialog, and the contact list is not reloaded
    ''' afterwards.
    ''' </summary>
    Private Sub bnowa_grupa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnowa_grupa.Click
        nowagrupa.grupa_numer = 0
        nowagrupa.ShowDialog()
    End Sub

    Private Sub bedytuj_grupe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bedytuj_grupe.Click
        ' The group comes from the highlighted contact's row and is kept in the public
        ' grupa_do_edycji before the modal dialog opens.
        grupa_do_edycji = zaznaczona_grupa()
        If grupa_do_edycji = 0 Then
            MsgBox("Zaznacz kontakt z grupy, którą chcesz edytować.")
            Exit Sub
        End If
        edycja_grupy.ShowDialog()
    End Sub

    Private Sub bsms_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bsms.Click
        fsms.Show()
    End Sub

    Private Sub bemail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bemail.Click
        email.Show()
    End Sub

    Private Sub bfax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bfax.Click
        efax.Show()
    End Sub

    ''' <summary>
    ''' The form is shown first and only then asked to load its contacts.
    ''' </summary>
    Private Sub bkorespondencja_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bkorespondencja.Click
        korespondencja.Show()
        korespondencja.pobierz_kontakty()
    End Sub

    Private Sub barchiwum_fax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles barchiwum_fax.Click
        archiwum_fax.Show()
    End Sub

    ''' <summary>
    ''' Okno jest tylko chowane: lista i zaznaczenie są potrzebne formularzom wysyłania.
    ''' </summary>
    Private Sub zamykanie(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a close by the user is turned into hiding. Other reasons, such as application exit,
        ' still close the form.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
