' Form for writing an SMS to a list of recipients and sending it through getURL. On Load, the
' recipient list email_lv is filled either from the groups selected in kontakty.grupa_lista or
' from komunikat_dodaj.email_lv, depending on informator_import, and import_tresc may prefill the
' text. On send, the form works out the number of SMS segments and the cost, and builds a
' comma-separated ID list of recipients who have a phone number in kontakty.tkontakty. It sends
' only if the cost fits in kredyty and the user confirms. Callers must set informator_import and
' import_tresc before showing the form, because Closing resets both.
Imports System.Web, System.Text
Imports System.Collections.Generic


Public Class fsms
    ''' <summary>
    ''' Read only in fsms_Load to choose the recipient source.
    ''' </summary>
    Public informator_import As Boolean = False ' informuje czy SMS jest wysyłany z Informatora
    ''' <summary>
    ''' Applied in Load after the recipient list is filled, so it overrides the clearing done by
    ''' pobierz_kontakty.
    ''' </summary>
    Public import_tresc As String ' wypełnienie treści wiadomości - wykorzystywane podczas importu z Informatora
    ''' <summary>
    ''' Shared by the TableLayoutPanel2 and Label6 handlers, so a drag started on either control
    ''' moves the window.
    ''' </summary>
    Private drag As Boolean ' przesuwanie okna
    ''' <summary>
    ''' Cursor offset from the form's left edge at mouse down, kept so the form follows the cursor
    ''' without jumping.
    ''' </summary>
    Private mousex As Integer ' przesuwanie okna
    Private mousey As Integer ' przesuwanie okna

    Public ilu_adresatow As Integer = 0 ' ile adresatów wiadomości
    ''' <summary>
    ''' Segment size used both for the red counter warning and for the number of SMS billed per
    ''' recipient.
    ''' </summary>
    Public dlugosc_sms As Integer = 160 ' maksymalna długość 1 SMS'a
    ''' <summary>
    ''' Rebuilt on every send attempt and passed to the server as the lidy parameter.
    ''' </summary>
    Dim adresaci_id As String = "" ' lista ID kontaktów

    Private Sub Form1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TableLayoutPanel2.MouseDown
        drag = True
        mousex = Windows.Forms.Cursor.Position.X - Me.Left
        mousey = Windows.Forms.Cursor.Position.Y - Me.Top
    End Sub

    Private Sub Form1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TableLayoutPanel2.MouseMove
        If drag Then
            Me.Top = Windows.Forms.Cursor.Position.Y - mousey
            Me.Left = Windows.Forms.Cursor.Position.X - mousex
        End If
    End Sub

    Private Sub Form1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TableLayoutPanel2.MouseUp
        drag = False
    End Sub

    ''' <summary>
    ''' Same drag logic as the TableLayoutPanel2 handlers, so the label also works as a title bar.
    ''' </summary>
    Private Sub Form12_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseDown
        drag = True
        mousex = Windows.Forms.Cursor.Position.X - Me.Left
        mousey = Windows.Forms.Cursor.Position.Y - Me.Top
    End Sub

    Private Sub Form12_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove
        If drag Then
            Me.Top = Windows.Forms.Cursor.Position.Y - mousey
            Me.Left = Windows.Forms.Cursor.Position.X - mousex
        End If
    End Sub

    Private Sub Form12_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseUp
        drag = False
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' The text is converted before validation and length counting, so the segment count and
        ' cost use the converted text.
        tresc.Text = usun_polskie_znaki(tresc.Text)

        ' With no recipients, the picker opens on email_lv and the send is abandoned; the user has
        ' to press the button again.
        If email_lv.Items.Count = 0 Then ' nie wybrano adresatów wiadomości
            MsgBox("Wybierz adresatów wiadomości")
            adresaci.target = email_lv
            adresaci.ShowDialog()
            Exit Sub
        End If

        If sprawdz_sms(tresc.Text) Then ' sprawdza czy wiadomość nie zawiera niedozwolonych znaków

            ' przygotowanie danych
            ilu_adresatow = email_lv.Items.Count

            ' policzenie długości wiadomości SMS
            Dim dl_sms As Integer = 0
            Dim dl_tresc As Integer = tresc.Text.Length
            ' Rounds up to whole segments: 161 characters gives Int(1.00625)=1, and 160<161 makes
            ' it 2, while 320 characters gives exactly 2.
            dl_sms = Int(dl_tresc / dlugosc_sms)
            If (dl_sms * dlugosc_sms) < dl_tresc Then
                dl_sms += 1
            End If

            ' Cleared so repeated attempts after an error or a cancel do not keep IDs from earlier
            ' runs.
            adresaci_id = "" ' wyczyszczenie listy ID kontaktów
            ' sprawdzenie wybranych kontaktów i stworzenie listy ID kontaktów
            For Each dsp As Object In email_lv.Items
                ' An item's tag is added only if a contact with that kid has a non-empty ktelefon;
                ' Exit For stops at the first match, so each list item adds its tag at most once.
                For Each kontakt As Object In kontakty.tkontakty
                    If dsp.tag = kontakt.kid And kontakt.ktelefon <> "" Then
                        adresaci_id = adresaci_id & dsp.tag & ","
                        Exit For
                    End If
                Next
            Next

            ' An empty list means no item matched a contact with a phone number.
            If Not adresaci_id = "" Then

                ' sprawdzenie czy ID kontaktów nie kończy się przecinkiem
                If adresaci_id.Substring(Len(adresaci_id) - 1, 1) = "," Then
                    ' uciecie ostatniego przecinka
                    adresaci_id = adresaci_id.Substring(0, Len(adresaci_id) - 1)
                End If

                ' Wysłanie wiadomości SMS

                Dim cena_smsow As Integer = cena_sms * dl_sms * ilu_adresatow
                ' Cost is cena_sms × segments × ilu_adresatow; for example, with cena_sms 1, 2
                ' segments and 3 list items it is 6 and must not exceed kredyty.
                If cena_smsow <= kredyty Then
                    If MessageBox.Show("Czy na pewno chcesz wysłać wiadomość?" & Chr(13) & Chr(13) & "Liczba adresatów: " & ilu_adresatow & Chr(13) & "Długość pojedynczej wiadomości: " & dl_sms & " sms(y) " & Chr(13) & "Koszt wysłania: " & cena_smsow & " kredytów", "Wysyłanie wiadomości SMS", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        ' Only the text is URL-encoded, so characters such as & or spaces cannot
                        ' split the query, and only the exact reply "ok" counts as success.
                        Dim odpowiedz As String = getURL("/v3/wyslij_sms.asp", "lidy=" & adresaci_id & "&tresc=" & HttpUtility.UrlEncode(tresc.Text))
                        If odpowiedz = "ok" Then
                            ' The credit balance is refreshed before closing so the charged amount
                            ' shows in the main view.
                            pobierz_kredyty()
                            MsgBox("Wiadomość została wysłana pomyślnie", MsgBoxStyle.Information, "Sukces")
                            Me.Close()
                        Else
                            MsgBox("Wystąpił błąd podczas wysyłania wiadomości." & Chr(13) & "Spróbuj ponownie.", MsgBoxStyle.Critical, "Błąd")
                        End If
                    End If
                Else
                    MsgBox("Brak wystarczających środków na koncie, by wysłać wiadomość!" & Chr(13) & Chr(13) & "Koszt wysłania wiadomości: " & cena_smsow & " kredytów." & Chr(13) & "Stan Twojego konta: " & kredyty & " kredytów." & Chr(13) & Chr(13) & "Doładuj konto, by wysłać wiadomość.", MsgBoxStyle.Critical, "Błąd")
                End If
            Else
                MsgBox("Nie wybrano adresatów lub nie mają oni przypisanych numerów telefonów.", MsgBoxStyle.Critical, "Błąd")
            End If
        Else
            MsgBox("Błędne znaki w smsie", MsgBoxStyle.Critical, "Błąd")
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Selecting all text on focus makes typing replace a prefilled or imported message.
    ''' </summary>
    Private Sub tresc_focus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tresc.GotFocus
        With tresc
            .Select()
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub

    ''' <summary>
    ''' The counter shows the raw length only; Button2 is disabled for empty text, and the count
    ''' turns red once it exceeds one segment.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tresc.TextChanged
        Dim ilosc_znakow As Integer = tresc.Text.Length
        licznik.Text = ilosc_znakow
        If ilosc_znakow > 0 Then
            Button2.Enabled = True
        Else
            Button2.Enabled = False
        End If

        ' Informowanie o przekroczeniu wymaganej liczby znaków
        If ilosc_znakow > dlugosc_sms Then
            licznik.ForeColor = Color.Red
        Else
            licznik.ForeColor = Color.DimGray
        End If
    End Sub

    ''' <summary>
    ''' Every way of closing comes through here, so the next opening starts with the group source
    ''' and no imported text.
    ''' </summary>
    Private Sub zamykanie(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        'poprzez Close() i przycisk X
        nowy_kontakt_grupa = 0
        edytowany_kontakt = 0
        informator_import = False
        import_tresc = ""
    End Sub

    ''' <summary>
    ''' Adds each selected group from kontakty.grupa_lista whose tag is not already in email_lv,
    ''' copying Tag so the send loop can match it against kid.
    ''' </summary>
    Public Sub pobierz_kontakty()
        If Not kontakty.grupa_lista.SelectedItems.Count = 0 Then
            For Each gr As Object In kontakty.grupa_lista.SelectedItems
                ' The tag is converted to Integer so it can be compared with the tags already on
                ' the list.
                Dim grid As Integer = (gr.tag)

                Dim czy_jest As Boolean = False
                For Each it As Object In email_lv.Items
                    If it.tag = grid Then ' sprawdza czy już jest na liście
                        czy_jest = True
                        Exit For
                    End If
                Next
                If czy_jest = False Then
                    With email_lv.Items.Add(gr.Text)
                        .Tag = gr.Tag
                        .ImageIndex = 0
                        .tooltiptext = gr.text
                    End With
                End If

            Next
        End If
        ' Clears the text after loading; fsms_Load applies import_tresc only after this call.
        tresc.Text = ""
        tresc.Select()
    End Sub

    ''' <summary>
    ''' Same duplicate-skipping copy as pobierz_kontakty, taking the items of
    ''' komunikat_dodaj.email_lv, but the message text is left unchanged.
    ''' </summary>
    Public Sub pobierz_kontakty_z_informatora()
        If Not komunikat_dodaj.email_lv.Items.Count = 0 Then
            For Each gr As Object In komunikat_dodaj.email_lv.Items
                Dim grid As Integer = (gr.tag)

                Dim czy_jest As Boolean = False
                For Each it As Object In email_lv.Items
                    If it.tag = grid Then ' sprawdza czy już jest na liście
                        czy_jest = True
                        Exit For
                    End If
                Next
                If czy_jest = False Then
                    With email_lv.Items.Add(gr.Text)
                        .Tag = gr.Tag
                        .ImageIndex = 0
                        .tooltiptext = gr.text
                    End With
                End If

            Next
        End If
        tresc.Select()
    End Sub

    ''' <summary>
    ''' Removes the chosen recipients from email_lv only; adresaci_id and the count are recomputed
    ''' at the next send.
    ''' </summary>
    Private Sub UsuńAdresataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UsuńAdresataToolStripMenuItem.Click
        For Each it As Object In email_lv.SelectedItems
            it.remove()
        Next
    End Sub

    Private Sub fsms_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' ListView.Clear drops any items left from an earlier showing of the form before the list
        ' is refilled.
        email_lv.Clear()
        If Not informator_import Then
            pobierz_kontakty()
        Else
            pobierz_kontakty_z_informatora()
        End If

        If Not import_tresc = "" Then
            tresc.Text = import_tresc
        End If
    End Sub

    ''' <summary>
    ''' Opens the same recipient picker as the empty-list path, writing into email_lv.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        adresaci.target = email_lv
        adresaci.ShowDialog()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Closing raises the Closing handler, which resets the import state.
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

End Class
