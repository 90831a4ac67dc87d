' Builds and sends a fax job from contacts selected on the kontakty form, with PDF attachments
' whose page counts add up to a running total. On load it keeps only the selected entries whose
' matching contact has a nine-digit numeric fax number, and closes itself if none qualify. Sending
' multiplies cena_fax by pages and recipients, checks the result against kredyty, posts the
' recipient ids to the server through getURL, then passes the returned id and file paths to
' sendfax. The liczbas field must match the attachment list, so every add or removal adjusts it
' and refreshes the counter label, which in turn toggles the send button.
Imports System.IO
Imports System.Web

Public Class efax

    Dim ilu_adresatow As Integer = 0
    ''' <summary>
    ''' Total page count over all attachments, kept in step with the Tag of each attachment item.
    ''' </summary>
    Dim liczbas As Integer = 0
    Private Sub efax_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Dim adresaci As Integer = kontakty.grupa_lista.SelectedItems.Count

        email_lv.Clear()
        zalaczniki.Clear()
        liczbas = 0
        aktualizuj_licznik()
        If adresaci > 0 Then

            For Each wpis1 In kontakty.grupa_lista.SelectedItems
                For Each wpis In kontakty.tkontakty
                    ' Exit For stops at the first matching contact, so each selected entry is
                    ' added at most once.
                    If (wpis1.tag = wpis.kid And IsNumeric(wpis.kfax) And Len(wpis.kfax) = 9) Then

                        With email_lv.Items.Add(wpis1.Text)
                            .Tag = wpis1.Tag
                            .ImageIndex = 0
                            .tooltiptext = wpis1.text
                        End With
                        Exit For
                    End If
                Next
            Next

            If email_lv.Items.Count = 0 Then Me.Close()

        Else
            Me.Close()
        End If
        tytul.Select()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles wyslij.Click
        ilu_adresatow = email_lv.Items.Count
        ' With no attachments the upper bound is -1, which gives an empty array.
        Dim pliki(zalaczniki.Items.Count - 1) As String

        For i = 0 To zalaczniki.Items.Count - 1
            pliki(i) = zalaczniki.Items(i).ToolTipText
        Next


        ' For example, 3 pages sent to 2 recipients costs 6 times cena_fax.
        Dim cena As Integer = cena_fax * liczbas * ilu_adresatow
        If cena <= kredyty Then
            If MessageBox.Show("Czy na pewno chcesz wysłać fax?" & vbCr & vbCr & "Liczba adresatów: " & ilu_adresatow & vbCr & _
                               "Liczba stron do wysłania: " & liczbas & vbCr & _
                               "Koszt wysłania: " & cena & " kredytów", "Wysyłanie faxów", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = vbYes Then
                Dim lidy As String
                For Each lid In email_lv.Items
                    ' Ids are joined with a trailing comma, e.g. "12,15,".
                    lidy &= lid.tag & ","
                Next
                Dim zwrot = getURL("/wyslij_fax.asp", "lidy=" & lidy & "&koszt=" & cena & "&liczba=" & liczbas & "&tytul=" & HttpUtility.UrlEncode(tytul.Text))
                ' The reply counts as success if it has a comma or is a nine-digit number, and
                ' does not contain "error".
                If (InStr(zwrot, ",") Or (IsNumeric(zwrot) And Len(zwrot) = 9)) And InStr(zwrot, "error") = 0 Then
                    'wyslano poprawnie i jest nr id faxa
                    wyslij.Text = "Wysyłanie..."
                    wyslij.Enabled = False
                    ' Files go out only after the server has issued an id, and credits are
                    ' reloaded after that to show the charge.
                    sendfax(zwrot, pliki)
                    pobierz_kredyty()
                    MsgBox("Fax został wysłany pomyślnie.")

                    Me.Close()

                Else
                    MsgBox("Wystąpił błąd podczas wysyłania faxów.")
                End If
            End If
        Else
            MsgBox("Brak wystarczających środków na koncie, by wysłać wiadomość!" & vbCr & vbCr & _
                              "Koszt wysłania wiadomości: " & cena & " kredytów." & vbCr & _
                              "Stan Twojego konta: " & kredyty & " kredytów." & vbCr & vbCr & _
                              "Doładuj konto, by wysłać wiadomość.")

        End If

    End Sub

    Private Sub UsuńAdresataToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles UsuńAdresataToolStripMenuItem.Click
        For Each lid In email_lv.SelectedItems
            lid.remove()
        Next

        ' Removing the last recipient closes the form, because nothing is left to send to.
        If email_lv.Items.Count = 0 Then Me.Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim plik As String
            For Each plik In OpenFileDialog1.FileNames
                Dim fi As New FileInfo(plik)
                Dim stron As Integer = liczpdf(fi)
                ' Files for which liczpdf reports zero or fewer pages are skipped.
                If stron > 0 Then
                    ' The Tag keeps the page count for subtraction on removal, and the tooltip
                    ' keeps the full path used for sending and opening.
                    With zalaczniki.Items.Add(Path.GetFileName(plik) & " (" & stron & ")")
                        .Tag = stron
                        .ImageIndex = 1
                        .ToolTipText = plik
                        liczbas += stron
                        aktualizuj_licznik()
                    End With
                End If
            Next
        End If
    End Sub

    Private Sub aktualizuj_licznik()
        liczba_stron.Text = liczbas
    End Sub

    Private Sub UsuńZałącznikToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles UsuńZałącznikToolStripMenuItem.Click
        For Each zal In zalaczniki.SelectedItems
            liczbas -= zal.Tag
            aktualizuj_licznik()
            zal.remove()
        Next
    End Sub

    Private Sub zalaczniki_ItemActivate(sender As Object, e As System.EventArgs) Handles zalaczniki.ItemActivate
        ' Opens the attachment with its associated program.
        Process.Start(zalaczniki.SelectedItems(0).ToolTipText)
    End Sub

    Private Sub zalaczniki_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles tytul.TextChanged, liczba_stron.TextChanged
        ' Runs on title and counter changes, so the button is enabled only when there are pages
        ' and a title.
        If liczba_stron.Text > 0 And tytul.Text <> "" Then
            wyslij.Enabled = True
        Else
            wyslij.Enabled = False
        End If
    End Sub

 
End Class
