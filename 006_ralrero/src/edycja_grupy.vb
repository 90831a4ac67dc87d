' Dialog for adding or editing a contact group. On load it takes the group id from
' kontakty.grupa_do_edycji. A nonzero id fetches that group's id, type and name as one
' "###"-separated reply. The type list is then fetched line by line into the parallel lists gi
' (type ids) and gn (names), and shown in typ_grupy. OK sends the id, the chosen type id and the
' URL-encoded name, and delete sends the id; on success both call kontakty.wczytaj_kontakty.
Imports System.Web

Public Class edycja_grupy
    ''' <summary>
    ''' Zero means a new group; it is sent as gid=0 on save.
    ''' </summary>
    Dim grupa_id As Integer = 0
    Dim gn As New ArrayList
    Dim gi As New ArrayList

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If typ_grupy.SelectedIndex < 0 Then
            MsgBox("Nie wybrano typu grupy.")
            Exit Sub
        End If
        ' gi and the combo items are filled in the same order, so the selected index picks the
        ' matching type id.
        Dim typ = gi.Item(typ_grupy.SelectedIndex)
        ' The save counts as done only when the reply is exactly "1".
        If getURL("/zapisz_grupe.asp", "gid=" & grupa_id & "&typ=" & typ & "&nazwa=" & HttpUtility.UrlEncode(nazwa_grupy.Text)) = "1" Then
            kontakty.wczytaj_kontakty()
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MsgBox("Zapis nie powiódł się.")
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub edycja_grupy_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        gn.Clear()
        gi.Clear()
        nazwa_grupy.Text = ""
        grupa_id = kontakty.grupa_do_edycji
        Dim typ As Integer = 0
        Dim nazwa As String = ""

        typ_grupy.Items.Clear()
        '------
        If grupa_id <> 0 Then
            Dim o = getURL("/pobierz_nazwe_grupy.asp", "gid=" & grupa_id)
            If InStr(o, "###") <> 0 Then
                Dim c = Split(o, "###")
                grupa_id = c(0)
                typ = c(1)
                nazwa = c(2)
                nazwa_grupy.Text = nazwa
                Me.Text = "Edycja grupy kontaktów"
                usun_grupe.Visible = True
            Else
                ' A reply without "###" drops back to id 0, so a later save sends gid=0.
                grupa_id = 0
            End If
        Else
            Me.Text = "Dodawanie grupy kontaktów"
            usun_grupe.Visible = False
        End If
        '-----
        Dim r = getURL("/pobierz_grupy_typy.asp", "")
        If InStr(r, "###") <> 0 Then
            Dim l = Split(r, vbCrLf)
            Dim tej As Integer = 0
            For a As Integer = 0 To UBound(l)
                Dim x = Split(l(a), "###")
                Dim t = x(0)
                ' The type's row index becomes the selection, e.g. typ 2 with rows "1###…",
                ' "2###…" gives tej = 1; with no match the first row stays selected.
                If t = typ Then
                    tej = a
                End If
                gi.Add(t)
                gn.Add(x(1))
            Next
            For a As Integer = 0 To gi.Count - 1
                typ_grupy.Items.Add(gn(a))
            Next
            typ_grupy.SelectedIndex = tej
        End If
        nazwa_grupy.SelectAll()
    End Sub

    Private Sub usun_grupe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles usun_grupe.Click
        If grupa_id <> 0 And MessageBox.Show("Czy na pewno chcesz usunąć grupę " & nazwa_grupy.Text & "?", "Usuwanie grupy", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Dim z = getURL("/usun_grupe.asp", "gid=" & grupa_id)
            ' Any reply containing "ok" counts as a successful delete.
            If InStr(z, "ok") <> 0 Then
                kontakty.wczytaj_kontakty()
                MsgBox("Grupa została pomyślnie usunięta.")
                Me.Close()
            Else
                MsgBox("Usuwanie grupy nie powiodło się.")
            End If
        End If
    End Sub


End Class
