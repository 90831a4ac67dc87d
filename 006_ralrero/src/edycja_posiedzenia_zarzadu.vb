' Add-or-edit dialog for a board session: loading asks the server for the session's values and
' fills the fields, and OK posts them back, both through getURL with the same zarzad, kadencja and
' aktywna_komisja values.
Imports System.Web.HttpUtility

Public Class edycja_posiedzenia_zarzadu

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If IsNumeric(numer_sesji.Text) Then

            Dim url1 As String = "/zapisz_nowa_sesje2.asp"

            ' Only the signature and hour are URL-encoded; numer has passed IsNumeric and termin
            ' goes as typed.
            Dim dane As String = "tid=" & zarzad & "&kid=" & kadencja & "&numer=" & numer_sesji.Text & "&sid=" & aktywna_komisja & "&termin=" & termin.Text & "&syg=" & UrlEncode(sygnatura.Text) & "&godzina=" & UrlEncode(godzina.Text)

            Dim wyslij1 As String = getURL(url1, dane)
            ' A positive numeric reply counts as a successful save, and any other reply is
            ' reported as a taken number.
            If IsNumeric(wyslij1) AndAlso wyslij1 > 0 Then
                Call wczytaj_zarzad_do_menu(kadencja)
                Me.Close()

                MsgBox("Dane zostały pomyślnie zapisane.")
                Call odswiez()
            Else
                MsgBox("Podany numer posiedzenia w tej kadencji jest już zajęty.")
                numer_sesji.Select()
            End If
        Else
            MsgBox("Podano błędny numer nowego posiedzenia. Popraw numer i spróbuj ponownie.")

        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub edycja_posiedzenia_zarzadu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim akt As Integer = aktywna_komisja

        Dim informacja = getURL("/edycja_sesji.asp", "tid=" & zarzad & "&kid=" & kadencja & "&sid=" & akt)

        ' A reply without ok closes the form; otherwise the reply is split on CRLF, and elements 1
        ' to 4 are read.
        If InStr(informacja, "ok") = 0 Then
            MsgBox("Nie dodano kadencji, lub nie jesteś zalogowany")
            Me.Close()
        Else
            Dim str As String() = Split(informacja, vbCrLf)
            ' A nonzero element 1 marks an existing session, so the title shows editing.
            If CInt(str(1)) <> 0 Then
                Me.Text = "Edycja posiedzenia Zarządu"
            Else
                Me.Text = "Dodawanie posiedzenia Zarządu"
            End If
            numer_sesji.Text = str(2)
            termin.Text = str(3)
            sygnatura.Text = str(4)
        End If
    End Sub
End Class
