''' <summary>
''' A dialog that adds a meeting for the committee held in aktywna_komisja. On load, it asks the
''' server for the committee name. If the reply lacks "ok", it clears aktywna_komisja and closes. On
''' OK, it sends the date, hour and signature to the server. After a successful save for the zarzad
''' committee, it also reloads that menu for kadencja.
''' </summary>
Public Class dodaj_nowe_posiedzenie

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Submission needs termin to parse as a date and a selected committee; otherwise control
        ' skips to the failure message at the end.
        If IsDate(termin.Text) And aktywna_komisja <> 0 Then
            Dim odpowiedz As String
            ' Field values are URL-escaped so spaces or "&" in them cannot split the query string.
            odpowiedz = getURL("/zapisz_nowe_posiedzenie.asp", "gid=" & aktywna_komisja & "&godzina=" & System.Uri.EscapeDataString(godzina.Text) & "&termin=" & System.Uri.EscapeDataString(termin.Text) & "&syg=" & System.Uri.EscapeDataString(sygnatura.Text))
            ' The reply is read as a number, so non-numeric text counts as zero; a value above zero
            ' means the meeting was saved.
            If aktywna_komisja = zarzad And Val(odpowiedz) > 0 Then
                wczytaj_zarzad_do_menu(kadencja)
                Me.Close()
                MsgBox("Nowe posiedzenie zostało pomyślnie dodane.")
            
            ElseIf Val(odpowiedz) > 0 Then

                Me.Close()
                MsgBox("Nowe posiedzenie zostało pomyślnie dodane.")


            Else

                MsgBox("Dodawanie nowego posiedzenia nie powiodło się.")

            End If

            ' Every branch reaches this line, so the dialog closes even after a failed save.
            Me.Close()
            Exit Sub
        End If

        MsgBox("Dodawanie nowego posiedzenia nie powiodło się.")

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dodaj_nowe_posiedzenie_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim odp As String, d() As String
        odp = getURL("/pobierz_nazwe_komisji.asp", "gid=" & aktywna_komisja)
        If InStr(odp, "ok") = 0 Then
            aktywna_komisja = 0
            MsgBox("Nie dodano kadencji, lub nie jesteś zalogowany")
            Me.Close()
            Exit Sub
        Else
            ' The reply is expected as fields joined by "###" with the name second, so "ok###Name"
            ' gives d(1) = "Name".
            d = Split(odp, "###")
            Me.komisja.Text = d(1)
        End If

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub
End Class
