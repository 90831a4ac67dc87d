''' <summary>
''' Form for creating, editing, viewing read-only or deleting one task through server endpoints.
''' Before showing it, the caller sets numer_zadania, numer_grupy and rd. Load resets the controls,
''' applies read-only mode, fetches an existing task when numer_zadania is nonzero, and fills the
''' status list. wyslij posts the task and Button2 deletes it, and either one refreshes the schedule
''' browser on success. Closing resets the three public fields, so the next opening starts from
''' defaults.
''' </summary>
Public Class zadanie
    Public numer_zadania As Integer = 0
    Public numer_grupy As Integer = 0
    ''' <summary>
    ''' When True, Load disables every editing control and the send, delete and recipient buttons.
    ''' </summary>
    Public rd As Boolean = False
    Private gn As New ArrayList
    Private gi As New ArrayList


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Hands this form's list view to the adresaci dialog as its target before showing the
        ' dialog modally.
        adresaci.target = email_lv
        adresaci.ShowDialog()
    End Sub
    Private Sub zamykanie(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        numer_grupy = 0
        numer_zadania = 0
        rd = False
    End Sub
    Private Sub wyslij_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles wyslij.Click
        Dim ff As String = ""
        Dim zm As Integer = 0

        zm = email_lv.Items.Count
        If tytul.Text <> "" And zm > 0 Then

            ' Keeps only recipients whose Tag matches a contact kid and whose ktelefon is
            ' non-empty, joined by commas; tags 5 and 9 with phones give "5,9,", and the trailing
            ' comma is stripped below.
            For Each adres In email_lv.Items
                For Each subgrupa In kontakty.tkontakty
                    If (adres.tag = subgrupa.kid) And (subgrupa.ktelefon <> "") Then
                        ff &= adres.tag & ","
                        Exit For
                    End If
                Next
            Next
            If Len(ff) > 0 AndAlso ff.Substring(Len(ff) - 1, 1) = "," Then
                ff = ff.Substring(0, Len(ff) - 1)
            End If

            Dim statusik As Integer = 0
            ' Maps the displayed status name back to its id; it stays 0 if no entry's name
            ' matches.
            For Each item In tstatusy
                If item.nazwa = status.Text Then
                    statusik = item.id
                    Exit For
                End If
            Next

            ' Title and body are URL-encoded, but the id list is sent as built; only an exact "ok"
            ' reply counts as success.
            If getURL("/v2/dodaj_zadanie.asp", "id=" & numer_zadania & "&tid=" & numer_grupy & "&status=" & statusik & "&deadline=" & FormatDateTime(deadline.Text, DateFormat.ShortDate) & "&tytul=" & Web.HttpUtility.UrlEncode(tytul.Text) & "&lidy=" & ff & "&tresc=" & Web.HttpUtility.UrlEncode(tresc.Text)) = "ok" Then
                harmonogram.WebBrowser1.Refresh()
                Me.Close()
            Else
                MsgBox("Wystąpił błąd podczas wysyłania wiadomości." & Chr(13) & "Spróbuj ponownie.")
            End If
        Else
            MsgBox("Nie podano nazwy zadania lub nie wybrano osób odpowiedzialnych za jego realizację.", MsgBoxStyle.OkOnly, "Błąd")
        End If
    End Sub
    Private Sub UsuńAdresataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UsuńAdresataToolStripMenuItem.Click
        For Each adresat In email_lv.SelectedItems
            adresat.remove
        Next
    End Sub
    Private Sub zadanie_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With neither a task nor a group number there is nothing to open or create.
        If numer_zadania = 0 And numer_grupy = 0 Then
            Me.Close()
        End If

        email_lv.Clear()
        status.Items.Clear()
        tytul.Text = ""
        tresc.Text = ""
        deadline.Value = Now()

        ' Defaults: status id 3 when no task is loaded, and combo index 2 if no status entry has
        ' that id.
        Dim ustatus As Integer = 3
        Dim stat As Integer = 2

        If rd = True Then
            wyslij.Enabled = False
            Button2.Enabled = False
            tytul.ReadOnly = True
            tresc.ReadOnly = True
            deadline.Enabled = False
            email_lv.Enabled = False
            status.Enabled = False
            Button1.Enabled = False
        Else
            wyslij.Enabled = True
            Button2.Enabled = True
            tytul.ReadOnly = False
            tresc.ReadOnly = False
            deadline.Enabled = True
            email_lv.Enabled = True
            status.Enabled = True
            Button1.Enabled = True
        End If

        If Not (numer_zadania = 0) Then
            Button2.Visible = True
            Dim okey As String = getURL("/v2/otworz_zadanie.asp", "id=" & numer_zadania)

            ' The reply's part before "|##|" holds status id, deadline, title and body separated
            ' by "#$%&"; the part after it holds the leaders.
            If InStr(okey, "#$%&") Then
                Dim cos() As String = Split(okey, "|##|")
                Dim div() As String = Split(cos(0), "#$%&")
                ustatus = div(0)
                deadline.Value = CDate(div(1))
                tytul.Text = div(2)
                tresc.Text = div(3)

                ' lidery

                If InStr(cos(1), "#$%&") Then
                    Dim lment() As String = Split(cos(1), "#$%&")
                    For i = 0 To UBound(lment)
                        Dim inm() As String = Split(lment(i), "|")
                        Dim zebra = email_lv.Items.Add(inm(0))
                        zebra.Tag = inm(1)
                        zebra.ImageIndex = 0
                        zebra.ToolTipText = inm(0)
                    Next i
                ElseIf InStr(cos(1), "|") Then
                    Dim lment() As String = Split(cos(1), "|")
                    Dim zebra = email_lv.Items.Add(lment(0))
                    zebra.Tag = lment(1)
                    zebra.ImageIndex = 0
                    zebra.ToolTipText = lment(0)
                End If

            Else
                ' A reply without the field separator cannot be parsed as a task, so the form
                ' closes.
                Me.Close()
            End If

        Else
            Button2.Visible = False
        End If

        Dim ijk As Integer = 0
        ' Fills the combo in tstatusy order and records the index of the entry whose id equals
        ' ustatus.
        For Each itm In tstatusy
            status.Items.Add(itm.nazwa)
            If itm.id = ustatus Then stat = ijk
            ijk += 1
        Next
        status.SelectedIndex = stat
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If MessageBox.Show("Czy na pewno chcesz usunąć to zadanie?", "Usuwanie zadania", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ' Any reply other than "ok" is reported as missing permission.
            If getURL("/v2/usun_zadanie.asp", "id=" & numer_zadania) = "ok" Then
                harmonogram.WebBrowser1.Refresh()
                Me.Close()
            Else
                MsgBox("Nie masz uprawnień do usunięcia tego zadania." & Chr(13) & "Spróbuj ponownie.")
            End If
        End If
    End Sub
    Private Sub status_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles status.SelectedIndexChanged
    End Sub
    
End Class
