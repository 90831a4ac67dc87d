''' <summary>
''' A borderless dialog for adding or editing an announcement that is stored on a server. On load it
''' always calls getURL with the current id, and it fills the form only when the reply contains
''' "ok"; otherwise id falls back to 0 and the form runs in add mode. OK sends the fields to a save
''' page, then calls komunikaty.otworz_adres and may open the SMS or email form. The mouse handlers
''' on Label6 and Panel3 share drag, mousex and mousey so either control can move the window, and
''' sprawdz_adresatow ties the notification checkboxes to the recipient list.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Public Class komunikat_dodaj
    Public id As Integer = 0

    Dim drag As Boolean
    Dim mousex, mousey As Integer
    Public plik As String = ""

    Private Sub Form1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseDown
        drag = True
        ' Stores the cursor's offset from the form's top-left corner so the grab point stays fixed
        ' while dragging: cursor X 500 with Left 300 gives mousex 200, and a later cursor X of 520
        ' moves Left to 320.
        mousex = Windows.Forms.Cursor.Position.X - Me.Left
        mousey = Windows.Forms.Cursor.Position.Y - Me.Top
    End Sub

    Private Sub Form1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove
        If drag Then
            Me.Top = Windows.Forms.Cursor.Position.Y - mousey
            Me.Left = Windows.Forms.Cursor.Position.X - mousex
        End If
    End Sub

    Private Sub Form1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseUp
        drag = False
    End Sub


    ''' <summary>
    ''' Same drag logic for Panel3, using the same drag flag and offsets as the Label6 handlers.
    ''' </summary>
    Private Sub Form12_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel3.MouseDown
        drag = True
        mousex = Windows.Forms.Cursor.Position.X - Me.Left
        mousey = Windows.Forms.Cursor.Position.Y - Me.Top
    End Sub

    Private Sub Form12_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel3.MouseMove
        If drag Then
            Me.Top = Windows.Forms.Cursor.Position.Y - mousey
            Me.Left = Windows.Forms.Cursor.Position.X - mousex
        End If
    End Sub

    Private Sub Form12_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel3.MouseUp
        drag = False
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    Private Sub Label8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label8.Click

    End Sub

    Private Sub komunikat_dodaj_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Resets the controls first because the fetched data only sets fields it has, and a failed
        ' fetch should leave a blank form with type 3 selected.
        lb.Clear()
        tytul.Text = ""
        tresc.Text = ""
        RadioButton1.Checked = False
        RadioButton2.Checked = True
        RadioButton3.Checked = False

        Dim dane = getURL("/v7/pobierz_komunikat.asp", "id=" & id)
        If InStr(dane, "ok") Then
            ' Reply lines are read by position: index 1 is the type, 2 the deadline, 3 the title,
            ' 4 the body, and 5 onward are list rows.
            Dim t1 As String() = Split(dane, vbNewLine)
            Dim typ As Integer = t1(1)
            Dim termin As String = t1(2)
            Dim tytul As String = t1(3)
            Dim tresc As String = t1(4)
            ' "~~" marks a line break inside the stored title and body.
            If InStr(tytul, "~~") Then tytul = Replace(tytul, "~~", vbNewLine)
            If InStr(tresc, "~~") Then tresc = Replace(tresc, "~~", vbNewLine)
            ' The deadline picker and cb_terminarz are set only for a parsable date, so an empty
            ' deadline leaves the check box cleared.
            If IsDate(termin) Then
                Me.termin.Value = termin
                Me.cb_terminarz.Checked = True
            End If
            ' Types 2, 3 and 4 map to RadioButton1, 2 and 3; any other value keeps the default
            ' RadioButton2.
            If typ = 2 Then RadioButton1.Checked = True
            If typ = 3 Then RadioButton2.Checked = True
            If typ = 4 Then RadioButton3.Checked = True
            Me.tytul.Text = tytul
            Me.tresc.Text = tresc
            For i = 5 To UBound(t1)
                Dim t2 As String() = Split(t1(i), "###")
                ' Each row is split on "###" into kind, key, label and flag; kind 1 goes to the
                ' group list and is checked unless the flag is "0", and every other kind goes to
                ' the recipient list, with the key kept in Tag.
                If t2(0) = 1 Then
                    Dim y = lb.Items.Add(t2(2))
                    y.tag = t2(1)
                    If t2(3) <> "0" Then y.checked = True
                Else
                    Dim y = email_lv.Items.Add(t2(2))
                    y.tag = t2(1)
                End If
            Next
        Else
            id = 0
        End If

        ' Notification check boxes are offered only when adding, and they start disabled until
        ' sprawdz_adresatow finds a recipient.
        If id = 0 Then
            Me.Label6.Text = "Dodaj komunikat"
            Me.Text = "Dodaj komunikat"
            cb_email.Visible = True
            cb_sms.Visible = True
            cb_sms.Checked = False
            cb_email.Checked = False
            lb_powiadomienie.Visible = True
            cb_email.Enabled = False
            cb_sms.Enabled = False
        Else
            Me.Text = "Edycja komunikatu"
            Me.Label6.Text = "Edycja komunikatu"
            cb_email.Visible = False
            cb_sms.Visible = False
            cb_sms.Checked = False
            cb_email.Checked = False
            lb_powiadomienie.Visible = False
        End If
    End Sub

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim typ As Integer
        Dim grupy As String = ""
        Dim adresaci As String = ""
        ' With no radio button checked, typ stays 0.
        If RadioButton1.Checked Then typ = 2
        If RadioButton2.Checked Then typ = 3
        If RadioButton3.Checked Then typ = 4
        ' Builds comma-terminated key lists from the Tag values, so groups tagged 4 and 7 give
        ' "4,7,".
        For Each item In lb.CheckedItems
            grupy = grupy & item.tag & ","
        Next
        For Each item In email_lv.Items
            adresaci = adresaci & item.tag & ","
        Next
        Dim t As String
        ' When no deadline is chosen, t stays Nothing and termin is sent empty.
        If cb_terminarz.Checked Then
            t = formatuj_date(termin.Value)
        End If
        Dim z = getURL("/v5/zapisz_komunikat.asp", "id=" & id & "&temat=" & Web.HttpUtility.UrlEncode(tytul.Text) & "&termin=" & t & "&tresc=" & Web.HttpUtility.UrlEncode(tresc.Text) & "&status=" & typ & "&grupy=" & grupy & "&adresaci=" & adresaci)
        ' Any reply other than exactly "error" counts as a successful save.
        If z <> "error" Then
            komunikaty.otworz_adres()
            If cb_sms.Checked = True Then
                ' The SMS text carries only the title, while the email below carries the body plus
                ' a login hint.
                fsms.informator_import = True
                fsms.import_tresc = "Informujemy, że do systemu ralreRo dodano komunikat: " + tytul.Text
                fsms.Show()
            End If
            If cb_email.Checked = True Then
                email_new.informator_import = True
                email_new.import_tresc = tresc.Text + vbNewLine + vbNewLine + "Zaloguj się do systemu ralreRo by zobaczyć komunikat."
                email_new.import_tytul = "Nowy komunikat w systemie ralreRo: " + tytul.Text
                email_new.Show()

            End If
            Me.Close()
        Else
            MsgBox("Zapis nie powiódł się.", MsgBoxStyle.Critical, "Błąd")
        End If
    End Sub
    Dim wysylanie As Boolean = False
    Dim wc As Net.WebClient
    Dim anulacja As Boolean = False
    Dim typ As Integer = 1

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        adresaci.pokaz_email = False
        ' The picker gets email_lv as its target, so the recipients it selects go straight into
        ' this list.
        adresaci.target = Me.email_lv
        adresaci.ShowDialog()
    End Sub

    Private Sub UsuńAdresataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UsuńAdresataToolStripMenuItem.Click
        For Each item In email_lv.SelectedItems
            item.remove()
            sprawdz_adresatow()
        Next
    End Sub

    ''' <summary>
    ''' Enables the notification boxes only while at least one recipient exists; when the list
    ''' empties it also unchecks them, so OK will not open the SMS or email forms.
    ''' </summary>
    Private Sub sprawdz_adresatow()
        If email_lv.Items.Count > 0 Then
            cb_email.Enabled = True
            cb_sms.Enabled = True
        Else
            cb_email.Checked = False
            cb_sms.Checked = False
            cb_email.Enabled = False
            cb_sms.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Repaint requests on the list rerun the check, which also covers recipients that the picker
    ''' dialog adds.
    ''' </summary>
    Private Sub email_lv_Invalidated(ByVal sender As Object, ByVal e As System.EventArgs) Handles email_lv.Invalidated
        sprawdz_adresatow()
    End Sub
End Class
