' Builds invitations to a chosen meeting for a list of recipients. The saved invitation and footer
' texts are loaded into the editor, and recipients and the meeting are picked through two dialogs.
' Button2 fetches the rendered page through getURL and shows it in WebBrowser1, where Button1
' previews it for printing. Button3 opens the same server page externally with Process.Start. Both
' buttons store the edited texts back into My.Settings before sending a request.
Imports System.Web

Public Class edytor_zaproszen
    Public numer_sesji As Integer = 0

    Private Sub edytor_zaproszen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        resetuj()
    End Sub

    Private Sub resetuj()
        ' The browser is blanked before DocumentText is set so that no earlier invitation stays
        ' visible; the gray page means nothing has been rendered yet.
        WebBrowser1.Navigate("about:blank")
        If (Not WebBrowser1.Document Is Nothing) Then
            WebBrowser1.Document.Write(String.Empty)
        End If
        WebBrowser1.DocumentText = "<html><body bgcolor='gray'></body></html>"
        email_lv.Clear()
        numer_sesji = 0

        zaproszenie.Text = My.Settings.tekst_zaproszenia
        stopka.Text = My.Settings.tekst_stopki
        ' Both font lists start at their fourth entry; their Text is sent unencoded as the c and
        ' c2 parameters.
        czcionka.SelectedIndex = 3
        czcionka2.SelectedIndex = 3
    End Sub

    Private Sub DrukujZaproszenieToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        WebBrowser1.ShowPrintPreviewDialog()
    End Sub

    Private Sub UsuńAdresataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UsuńAdresataToolStripMenuItem.Click
        For Each i In email_lv.SelectedItems
            i.remove()
        Next
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' labelek.Tag carries the meeting number sent as sn, and 0 means none is chosen. And does
        ' not short-circuit, so both conditions are always evaluated.
        If labelek.Tag <> 0 And email_lv.Items.Count > 0 Then
            My.Settings.tekst_zaproszenia = zaproszenie.Text
            My.Settings.tekst_stopki = stopka.Text

            Randomize()
            ' Rnd returns a value in [0,1), so rand falls between 0 and 999999; for example,
            ' 0.4321 gives 432100. It is sent as lnrnd.
            Dim rand As Integer = Int(1000000 * Rnd())
            rand = CInt(CStr(rand))

            ' Only the two free texts are URL-encoded. The recipient list comes from get_tagi over
            ' the list view items.
            Dim s As String = apiurl & "/print_sesja_new2.asp?wd=1&v=" & wersja_aplikacji & "&ukod=" & ukod & "&kid=" & kadencja & "&uid=" & uid & "&lnrnd=" & rand & "&sn=" & labelek.Tag & "&z=" & HttpUtility.UrlEncode(zaproszenie.Text) & "&st=" & HttpUtility.UrlEncode(stopka.Text) & "&c2=" & czcionka2.Text & "&c=" & czcionka.Text & "&typ=2&lidy=" & get_tagi(email_lv)

            Process.Start(s)
        Else

            ' Recipients are checked before the meeting, so when both are missing only the
            ' recipient dialog opens, and the button must be clicked again.
            If email_lv.Items.Count = 0 Then
                MsgBox("Wybierz przynajmniej jednego adresata zaproszeń...")
                adresaci.target = email_lv
                adresaci.ShowDialog()
                Exit Sub
            End If

            If labelek.Tag = 0 Then
                MsgBox("Wybierz posiedzenie, na które chcesz zaprosić adresatów...")
                wybierz_posiedzenie.target = labelek
                wybierz_posiedzenie.ShowDialog()
                Exit Sub
            End If


        End If


    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If labelek.Tag <> 0 And email_lv.Items.Count > 0 Then
            My.Settings.tekst_zaproszenia = zaproszenie.Text
            My.Settings.tekst_stopki = stopka.Text

            Randomize()
            Dim rand As Integer = Int(1000000 * Rnd())
            rand = CInt(CStr(rand))

            Dim s As String

            ' getURL receives the page path and the query. Its result is written straight into the
            ' browser as HTML.
            s = getURL("/print_sesja_new2.asp", "sn=" & labelek.Tag & "&z=" & HttpUtility.UrlEncode(zaproszenie.Text) & "&st=" & HttpUtility.UrlEncode(stopka.Text) & "&c2=" & czcionka2.Text & "&c=" & czcionka.Text & "&typ=2&lidy=" & get_tagi(email_lv))
            If Not WebBrowser1.Document Is Nothing Then
                WebBrowser1.Document.Write(String.Empty)
            End If

            WebBrowser1.DocumentText = s
        Else

            If email_lv.Items.Count = 0 Then
                MsgBox("Wybierz przynajmniej jednego adresata zaproszeń...")
                adresaci.target = email_lv
                adresaci.ShowDialog()
                Exit Sub
            End If

            If labelek.Tag = 0 Then
                MsgBox("Wybierz posiedzenie, na które chcesz zaprosić adresatów...")
                wybierz_posiedzenie.target = labelek
                wybierz_posiedzenie.ShowDialog()
                Exit Sub
            End If

        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Until Button2 has run, this previews only the blank gray page.
        WebBrowser1.ShowPrintPreviewDialog()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        adresaci.target = email_lv
        adresaci.ShowDialog()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        wybierz_posiedzenie.target = labelek
        wybierz_posiedzenie.ShowDialog()
    End Sub
End Class
