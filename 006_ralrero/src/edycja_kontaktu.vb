''' <summary>
''' Edits an existing contact or adds a new one, talking to the server through getURL. Two shared
''' values drive the form: edytowany_kontakt (a nonzero id means edit, zero means add) and
''' nowy_kontakt_grupa. Both must be set before the form opens. On load it fills the fields from the
''' server. The save button validates the input, posts the data, refreshes the contact in Form1's
''' browser page and closes. Every close resets the fields and both shared values.
''' </summary>
Public Class edycja_kontaktu

    Private Sub edycja_kontaktu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If edytowany_kontakt <> 0 Then
            Me.Text = "Edycja kontaktu"
            Dim tmp As String = getURL("/pobierz_kontakt.asp", "id=" & edytowany_kontakt)
            ' InStr returns a position, and any nonzero position counts as True, so "ok" anywhere
            ' in the reply is taken as success.
            If InStr(tmp, "ok") Then
                Dim macierz() As String
                macierz = Split(tmp, vbCrLf)
                If UBound(macierz) = 8 Then
                    Dim imie As String = macierz(1)
                    Dim nazwisko As String = macierz(2)
                    Dim nazwa As String = macierz(3)
                    Dim telefon As String = macierz(4)
                    Dim fax As String = macierz(5)
                    Dim email As String = macierz(6)
                    nowy_kontakt_grupa = macierz(8)
                    bimie.Text = imie
                    bnazwisko.Text = nazwisko
                    bnazwa.Text = nazwa
                    btelefon.Text = telefon
                    bfax.Text = fax
                    bemail.Text = email
                End If
            End If
        Else
            Me.Text = "Dodawanie kontaktu"
        End If

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub zamykanie(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' This runs on every close, including after a save, so the next opening starts in add
        ' mode.
        wyzeruj_formularz()
    End Sub

    Sub wyzeruj_formularz()
        edytowany_kontakt = 0
        nowy_kontakt_grupa = 0
        bimie.Text = ""
        bnazwisko.Text = ""
        bnazwa.Text = ""
        btelefon.Text = ""
        bfax.Text = ""
        bemail.Text = ""
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        If bimie.Text = "" Then
            MsgBox("Nie wypełniono poprawnie pola imię.")
            bimie.Select()
            Exit Sub
        End If

        If bnazwisko.Text = "" Then
            MsgBox("Nie wypełniono poprawnie pola nazwisko.")
            bnazwisko.Select()
            Exit Sub
        End If

        ' The phone must be numeric and exactly 9 characters long: "123456789" passes, while
        ' "12345678" fails on length.
        If (Not (IsNumeric(btelefon.Text))) Or (Not (btelefon.Text.Length = 9)) Then
            MsgBox("Nie wypełniono poprawnie pola telefon.")
            btelefon.Select()
            Exit Sub
        End If

        If bemail.Text <> "" And Not sprawdz_email(bemail.Text) Then
            MsgBox("Nie wypełniono poprawnie pola email.")
            bemail.Select()
            Exit Sub
        End If

        ' An id of 0 asks the server to create the contact. Only the text fields are URL-encoded.
        Dim tmp As String = getURL("/zapisz_kontakt.asp", "id=" & edytowany_kontakt & "&imie=" & System.Web.HttpUtility.UrlEncode(bimie.Text) & "&nazwisko=" & System.Web.HttpUtility.UrlEncode(bnazwisko.Text) & "&nazwa=" & System.Web.HttpUtility.UrlEncode(bnazwa.Text) & "&telefon=" & System.Web.HttpUtility.UrlEncode(btelefon.Text) & "&fax=" & System.Web.HttpUtility.UrlEncode(bfax.Text) & "&email=" & System.Web.HttpUtility.UrlEncode(bemail.Text) & "&typ=" & nowy_kontakt_grupa)
        If InStr(tmp, "ok") Then
            ' The second reply line carries the id, so a newly added contact gets its
            ' server-assigned id before the page is updated.
            edytowany_kontakt = Split(tmp, vbCrLf)(1)
            Form1.browser.Document.InvokeScript("aktualizuj_osobe", New String() {edytowany_kontakt, nowy_kontakt_grupa, bimie.Text, bnazwisko.Text, bnazwa.Text, btelefon.Text, bfax.Text, bemail.Text})
            Me.Close()
        Else
            MsgBox("Wystąpił błąd podczas zapisu danych." & vbLf & "Spróbuj ponownie.")
        End If



    End Sub


End Class
