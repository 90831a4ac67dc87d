Imports System.threading
Public Class dodaj_nowa_sesje

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' sprawdzenie metodą propozycji usera,
        ' czy to, co podano mu w polu tekstowym jest rzeczywiście liczbą

        If IsNumeric(numer_sesji.Text) Then
            Dim url = "/zapisz_nowa_sesje2.asp"
            Dim k = "kid=" + CStr(kadencja) + "&numer=" + numer_sesji.Text + "&sid=" + CStr(aktywna_sesja)

            Dim t = "&termin=" + termin.Text + "&syg=" + System.web.HttpUtility.UrlEncode(sygnatura.Text) + "&godzina=" + System.web.HttpUtility.UrlEncode(godzina.Text)

            ' A reply above zero means the server saved the session; zero or below means this
            ' number is already taken in the term. A non-numeric reply counts as zero.
            If Val(getURL(url, k + t)) > 0 Then
                odswiez()
                Me.Close()
                MsgBox("Dane zostały pomyślnie zapisane.")
            Else
                MsgBox("Podany numer sesji w tej kadencji jest już zajęty.")
                numer_sesji.Select()
            End If

        Else
            MsgBox("Podano błędny numer nowej sesji. Popraw numer i spróbuj ponownie.")
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dodaj_nowa_sesje_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim as_temp As Integer = aktywna_sesja
        Dim ktorysq = getURL("/edycja_sesji.asp", "kid=" + CStr(kadencja) + "&sid=" + CStr(as_temp))

        ' Without "ok" anywhere in the reply the dialog closes before any field is filled.
        If InStr(ktorysq, "ok") = 0 Then
            MsgBox("Nie dodano kadencji, lub nie jesteś zalogowany")
            Me.Close()
            Return
        End If
        ' Reply lines: 1 is the edit flag (non-zero means edit), 2 the number, 3 the date, 4 the
        ' signature; fewer than five lines throws.
        Dim wsk() As String = Split(ktorysq, vbNewLine)
        'sprawdzenie czy edycja czy dodawanie
        If CInt(wsk(1)) Then
            Me.Text = "Edycja sesji"
        Else
            Me.Text = "Dodawanie sesji"
        End If

        numer_sesji.Text = wsk(2)

        termin.Text = wsk(3)
        sygnatura.Text = wsk(4)
    End Sub

    Private Sub numer_sesji_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numer_sesji.TextChanged

    End Sub
End Class
