''' <summary>
''' Composes and sends an e-mail to the contacts selected in the kontakty form's grupa_lista, with a
''' formatted editor for the body. On load, the Tags of the selected items are joined into a comma
''' list and sent to the server through getURL. The reply fills the recipient label and adresaci_id,
''' which the send button later matches against kontakty.tkontakty. The toolbar handlers change
''' rtb's selection, and Checkit copies the selection's alignment, style, bullet, size and font back
''' to the toolbar whenever the selection moves. The zmiana flag is raised by edits and cleared
''' after a successful send, and it decides whether closing the form asks about saving.
''' </summary>
Public Class email

    ''' <summary>
    ''' Set in the load handler to the number of lines in the server reply, one per recipient.
    ''' </summary>
    Public ilu_adresatow As Integer = 0
    ''' <summary>
    ''' Comma-separated contact ids, in the same order as the names shown in adresat; built on load
    ''' and split again when sending.
    ''' </summary>
    Private adresaci_id As String
    ''' <summary>
    ''' True once the title or body is edited; the closing handler prompts only while it is set.
    ''' </summary>
    Private zmiana As Boolean = False

    Private Sub email_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim lista_adresatow As String 'lista id kontaktów
        Dim dane As String
        Dim tmp As String
        Dim adresaci As String 'zmienna dla wyświetlenia adresatów
        'wypełnienie comboboxów
        LoadFontSizes()
        LoadFontNames()

        'pobieranie adresata
        Dim test As Integer
        test = kontakty.grupa_lista.SelectedItems.Count

        If test > 0 Then
            For i As Integer = 0 To (test - 1)
                ' lista_adresatow starts as Nothing, which concatenation treats as an empty
                ' string, so Tags 3, 5 and 9 give "3,5,9" with no leading comma.
                lista_adresatow &= kontakty.grupa_lista.SelectedItems.Item(i).Tag
                If i < test - 1 Then
                    lista_adresatow += ","
                End If
            Next

            dane = getURL("/pobierz_kontakty_do_wyslania.asp", "lidy=" & lista_adresatow)

            ' InStr returns the position of "###" or 0, so a reply with no separator anywhere
            ' closes the form instead of being parsed.
            If InStr(dane, "###") Then
                ' Inside this block the name kontakty refers to this local array of reply lines,
                ' not to the contact list form.
                Dim kontakty As String() = Split(dane, vbNewLine)
                Dim tablica As String()
                Dim liczba_kontaktow As Integer = UBound(kontakty) + 1
                ilu_adresatow = liczba_kontaktow
                For i As Integer = 0 To UBound(kontakty)
                    ' Field 0 goes to the id list and field 1 to the displayed text, so the lines
                    ' "7###A" and "8###B" give adresaci_id "7,8" and adresat "A, B".
                    tablica = Split(kontakty(i), "###")
                    tmp += tablica(1)
                    Me.adresaci_id += tablica(0)
                    If i < UBound(kontakty) Then
                        tmp += ", "
                        Me.adresaci_id += ","
                    End If
                Next
                adresaci = tmp
                adresat.Text = adresaci
            Else
                ' The form also closes when no contacts are selected, so it never stays open
                ' without recipients.
                Me.Close()
            End If
        Else
            Me.Close()
        End If


        tytul.Focus()

    End Sub

    Private Sub zamykanie(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' The question is asked only when both the body and the title are non-empty and something
        ' was edited since opening or since the last send.
        If rtb.Text <> "" And tytul.Text <> "" And zmiana Then
            If MessageBox.Show("Czy chcesz zapisać notatkę przed zamknięciem?", "Zamykanie edytora", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = False
            End If
        End If
    End Sub


#Region "Font Routines"
    Private Sub LoadFontSizes()
        wypelnij_rozmiary_czcionek(m_size, rtb.Font.Size)
    End Sub

    Private Sub LoadFontNames()
        m_font.Items.Clear()
        ' Lists every font family installed on the machine, then preselects the editor's current
        ' font.
        For Each oFont As FontFamily In FontFamily.Families
            m_font.Items.Add(oFont.Name)
        Next
        m_font.Text = rtb.Font.Name
    End Sub

    Private Sub ToggleStyle(ByVal style As FontStyle)
        ' Xor flips only the requested flag and keeps the rest, so Bold+Italic toggled with Bold
        ' becomes Italic, and toggling again restores Bold+Italic.
        rtb.SelectionFont = New Font(rtb.SelectionFont, rtb.SelectionFont.Style Xor style)
    End Sub

    Private Sub m_bold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_bold.Click
        rtb.SelectionFont = New Font(rtb.SelectionFont, rtb.SelectionFont.Style Xor FontStyle.Bold)
    End Sub

    Private Sub m_italic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_italic.Click
        rtb.SelectionFont = New Font(rtb.SelectionFont, rtb.SelectionFont.Style Xor FontStyle.Italic)
    End Sub

    Private Sub m_underline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_underline.Click
        rtb.SelectionFont = New Font(rtb.SelectionFont, rtb.SelectionFont.Style Xor FontStyle.Underline)
    End Sub

    Private Sub m_font_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_font.SelectedIndexChanged
        ' Keeps the selection's size and style and changes only the family, taken by name from the
        ' combo text.
        rtb.SelectionFont = New Font(m_font.Text, rtb.SelectionFont.Size, rtb.SelectionFont.Style)
    End Sub

    Private Sub m_size_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_size.SelectedIndexChanged
        Dim size As Single = CSng(m_size.Text)
        Dim f As FontFamily = rtb.SelectionFont.FontFamily
        rtb.SelectionFont = New Font(f, size, rtb.SelectionFont.Style)
    End Sub

    Private Sub m_powieksz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_powieksz.Click
        ' Grows the selection by 4 points, with no upper limit.
        Dim size As Single = rtb.SelectionFont.Size + 4
        Dim f As FontFamily = rtb.SelectionFont.FontFamily
        rtb.SelectionFont = New Font(f, size, rtb.SelectionFont.Style)
    End Sub

    Private Sub m_pomniejsz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_pomniejsz.Click
        Dim size As Single = rtb.SelectionFont.Size - 4
        ' Shrinking stops at 8 points: 10 becomes 8 rather than 6, and 8 stays 8.
        If size < 8 Then size = 8
        Dim f As FontFamily = rtb.SelectionFont.FontFamily
        rtb.SelectionFont = New Font(f, size, rtb.SelectionFont.Style)
    End Sub

    Private Sub m_cut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_cut.Click
        rtb.Cut()
    End Sub

    Private Sub m_copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_copy.Click
        rtb.Copy()
    End Sub

    Private Sub m_paste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_paste.Click
        rtb.Paste()
    End Sub

    Private Sub m_undo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_undo.Click
        rtb.Undo()
    End Sub

    Private Sub m_redo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_redo.Click
        rtb.Redo()
    End Sub

    Private Sub m_left_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_left.Click
        rtb.SelectionAlignment = HorizontalAlignment.Left
        Checkit()
    End Sub

    Private Sub m_center_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_center.Click
        rtb.SelectionAlignment = HorizontalAlignment.Center
        Checkit()
    End Sub

    Private Sub m_right_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_right.Click
        rtb.SelectionAlignment = HorizontalAlignment.Right
        Checkit()
    End Sub

    ''' <summary>
    ''' Runs after each alignment button and on every selection change, so the toggle states and
    ''' combos always describe the current selection. The font checks are skipped when SelectionFont
    ''' is Nothing.
    ''' </summary>
    Private Sub Checkit()
        If rtb.SelectionAlignment = HorizontalAlignment.Left Then
            m_left.Checked = True
        Else
            m_left.Checked = False
        End If
        If rtb.SelectionAlignment = HorizontalAlignment.Center Then
            m_center.Checked = True
        Else
            m_center.Checked = False
        End If
        If rtb.SelectionAlignment = HorizontalAlignment.Right Then
            m_right.Checked = True
        Else
            m_right.Checked = False
        End If
        If rtb.SelectionFont IsNot Nothing AndAlso rtb.SelectionFont.Bold Then
            m_bold.Checked = True
        Else
            m_bold.Checked = False
        End If
        If rtb.SelectionFont IsNot Nothing AndAlso rtb.SelectionFont.Underline Then
            m_underline.Checked = True
        Else
            m_underline.Checked = False
        End If
        If rtb.SelectionFont IsNot Nothing AndAlso rtb.SelectionFont.Italic Then
            m_italic.Checked = True
        Else
            m_italic.Checked = False
        End If
        If rtb.SelectionBullet Then
            m_list.Checked = True
        Else
            m_list.Checked = False
        End If
        If rtb.SelectionFont IsNot Nothing Then
            m_size.Text = CStr(rtb.SelectionFont.Size)
            m_font.Text = rtb.SelectionFont.FontFamily.Name
        End If
    End Sub

    Private Sub rtb_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtb.SelectionChanged
        Checkit()
    End Sub

    Private Sub m_list_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_list.Click
        ' Fixes the bullet indent before toggling, so every list in the editor uses the same
        ' indent.
        rtb.BulletIndent = 10
        If rtb.SelectionBullet = True Then
            rtb.SelectionBullet = False
            m_list.Checked = False
        Else
            rtb.SelectionBullet = True
            m_list.Checked = True
        End If

    End Sub

#End Region

    Private Sub m_save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_save.Click

    End Sub

    ''' <summary>
    ''' Wysyła wiadomość do adresatów, którzy mają adres e-mail, przez serwer SMTP z ustawień
    ''' programu (smtp_server, smtp_port, smtp_login, smtp_haslo; nadawca smtp_email, odpowiedzi na
    ''' smtp_reply) - jedna wiadomość (mail) na adresata.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If tytul.Text = "" Or rtb.Text = "" Then
            MsgBox("Wpisz tytuł i treść wiadomości.", MsgBoxStyle.Critical, "Błąd")
            Exit Sub
        End If
        Dim wiadomosci As New List(Of mail)
        ' For each id, only the first contact with that kid and a non-empty address is used;
        ' contacts without an e-mail address are skipped without a message, and an id that repeats
        ' in adresaci_id yields a repeated message.
        For Each lid As String In Split(adresaci_id, ",")
            For Each kontakt As kontakt2 In kontakty.tkontakty
                If CStr(kontakt.kid) = lid And kontakt.kemail <> "" Then
                    wiadomosci.Add(New mail With {.lid = lid, .email = kontakt.kemail, .imie = kontakt.kimie, .nazwisko = kontakt.knazwisko, .temat = tytul.Text, .tresc = rtb.Text})
                    Exit For
                End If
            Next
        Next
        If wiadomosci.Count = 0 Then
            MsgBox("Wybrani adresaci nie mają adresów e-mail.", MsgBoxStyle.Critical, "Błąd")
            Exit Sub
        End If
        ' The count shown is the number of messages that will actually go out, after contacts
        ' without e-mail addresses have been dropped.
        If MessageBox.Show("Czy na pewno chcesz wysłać wiadomość?" & vbCr & vbCr & "Liczba adresatów: " & wiadomosci.Count, "Wysyłanie wiadomości e-mail", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then Exit Sub
        Try
            ' One client and one set of credentials serve the whole loop, and the Using block
            ' disposes the client after the last message.
            Using klient As New Net.Mail.SmtpClient(My.Settings.smtp_server, CInt(My.Settings.smtp_port))
                klient.Credentials = New Net.NetworkCredential(My.Settings.smtp_login, My.Settings.smtp_haslo)
                For Each m As mail In wiadomosci
                    ' The sender always uses the smtp_email setting with rada as its display name;
                    ' the recipient's display name comes from the mail item.
                    Using wiadomosc As New Net.Mail.MailMessage(New Net.Mail.MailAddress(My.Settings.smtp_email, rada), New Net.Mail.MailAddress(m.email, m.Name))
                        wiadomosc.Subject = m.temat
                        wiadomosc.SubjectEncoding = System.Text.Encoding.UTF8
                        ' Only the plain rtb.Text becomes the body, so formatting applied in the
                        ' editor is not carried into the e-mail.
                        wiadomosc.Body = m.tresc
                        wiadomosc.BodyEncoding = System.Text.Encoding.UTF8
                        ' A Reply-To header is added only when the smtp_reply setting is
                        ' non-empty.
                        If My.Settings.smtp_reply <> "" Then wiadomosc.ReplyToList.Add(My.Settings.smtp_reply)
                        ' Messages go out one by one, so if one fails, those sent before it stay
                        ' sent and the catch leaves the form open.
                        klient.Send(wiadomosc)
                    End Using
                Next
            End Using
        Catch ex As Net.Mail.SmtpException
            MsgBox("Wystąpił błąd podczas wysyłania wiadomości." & vbCr & ex.Message, MsgBoxStyle.Critical, "Błąd")
            Exit Sub
        End Try
        ' Clearing the flag before Me.Close keeps the closing handler from asking about saving a
        ' message that was just sent.
        zmiana = False
        MsgBox("Wiadomość została wysłana pomyślnie", MsgBoxStyle.Information, "Sukces")
        Me.Close()
    End Sub

    Private Sub tytul_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tytul.TextChanged
        ' Any title edit, including typing after a send, marks the form as changed again.
        zmiana = True
    End Sub

    Private Sub rtb_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtb.TextChanged
        zmiana = True
    End Sub

End Class
