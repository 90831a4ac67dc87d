''' <summary>
''' Dialog that loads one meeting from the server when it opens, shows its date, hour, signature and
''' committee name, and sends the edited values back on OK. It reads and writes the shared
''' aktywne_posiedzenie and aktywna_komisja values. The load step fills aktywna_komisja, which the
''' OK check needs to be nonzero.
''' </summary>
Public Class edycja_posiedzenia
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' Saving goes ahead only if the date text parses as a date and a committee id is set.
        If IsDate(termin.Text) And aktywna_komisja <> 0 Then


            Dim odp As String

            odp = getURL("/zapisz_nowe_posiedzenie2.asp", "gid=" & aktywna_komisja & "&godzina=" & Uri.EscapeDataString(godzina.Text) & "&termin=" & Uri.EscapeDataString(termin.Text) & "&syg=" & Uri.EscapeDataString(sygnatura.Text) & "&pid=" & aktywne_posiedzenie)

            ' Val reads the leading number of the reply, so "0" or text with no leading number
            ' counts as failure.
            If Val(odp) > 0 Then
                Me.Close()
                MsgBox("Dane zostały pomyślnie zaktualizowane.")
                odswiez()
            Else
                MsgBox("Aktualizacja danych nie powiodła się.")
                Exit Sub
            End If

            Me.Close()
        Else
            MsgBox("Aktualizacja danych nie powiodła się.")
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub edycja_posiedzenia_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'pobieramy dane posiedzenia

        Dim odpowiedz As String
        odpowiedz = getURL("/pobierz_posiedzenie.asp", "pid=" & aktywne_posiedzenie)


        ' InStr gives a position, so any reply containing "ok" anywhere passes. The fields are
        ' then read by line index.
        If InStr(odpowiedz, "ok") Then

            Dim pola() As String

            pola = Split(odpowiedz, vbCrLf)

            termin.Text = pola(2)
            aktywna_komisja = pola(4)
            sygnatura.Text = pola(3)
            godzina.Text = pola(5)

            odpowiedz = getURL("/pobierz_nazwe_komisji.asp", "gid=" & aktywna_komisja)

            If InStr(odpowiedz, "ok") = 0 Then
                ' Resetting the id means a later OK click is refused.
                aktywna_komisja = 0
                MsgBox("Nie dodano kadencji, lub nie jesteś zalogowany")
                Me.Close()
            Else
                Dim czesci() As String

                ' The committee name is the text between the first and second "###".
                czesci = Split(odpowiedz, "###")

                komisja.Text = czesci(1)


            End If

        Else
            MsgBox("Nie znaleziono posiedzenia.")
            Me.Close()
        End If
    End Sub

End Class
