''' <summary>
''' Lets the user pick a meeting from a two-level tree and writes the choice into a label the caller
''' supplies in target. Callers fill the tree in order: wczytaj_grupy first, then
''' wczytaj_posiedzenia, which places each meeting under the group node with the matching tag. Group
''' nodes carry a "g" tag prefix, so only meeting nodes can be chosen. Choosing copies the meeting's
''' id and text into target and closes the form.
''' </summary>
Public Class wybierz_posiedzenie
    Public target As Label
    Private Sub wybierz_posiedzenie_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    Public Sub wczytaj_grupy(ByVal sesje As String)
        tv.Nodes.Clear()
        Dim vdata(), hasel() As String
        Dim x As Object
        Dim a As Integer
        vdata = Split(sesje, vbCrLf)
        ' Stops one short of the last piece because the text ends with a line break, which leaves
        ' an empty final element; "1$$$A" & vbCrLf & "2$$$B" & vbCrLf splits into three pieces and
        ' two are read.
        For a = 0 To UBound(vdata) - 1
            hasel = Split(vdata(a), "$$$")
            x = tv.Nodes.Add(hasel(1))
            ' The "g" prefix tells group nodes apart from meeting nodes, whose tags are plain ids.
            x.Tag = "g" & hasel(0)
            tv.SelectedNode = x
            tv.Select()
        Next
    End Sub
    Public Sub wczytaj_posiedzenia(ByVal sesje As String)
        Dim vdata(), hasel() As String
        Dim id_grupa, id, nr As Integer
        Dim robocze As String
        Dim text As String
        vdata = Split(sesje, vbCrLf)
        For a = 0 To UBound(vdata) - 1
            hasel = Split(vdata(a), "$$$")
            ' Each line holds, in order: group id, meeting id, nr, robocze and the display text; a
            ' line with fewer than five fields throws.
            id_grupa = hasel(0)
            id = hasel(1)
            text = hasel(4)
            robocze = hasel(3)
            nr = hasel(2)
            ' A meeting whose group has no node is skipped without notice.
            For Each tn As Object In tv.Nodes
                If tn.tag = "g" & id_grupa.ToString Then
                    tv.SelectedNode = tn
                    tv.SelectedNode.Nodes.Add(text).Tag = id
                    Exit For
                End If
            Next
        Next
    End Sub
    Private Sub wczytaj_posiedzenia_old(ByVal kid As Integer)
        Dim data2, hasel() As String
        Dim data(), tmp_a() As String
        data2 = getURL("/pobierz_sesje.asp", "")
        Dim x As Object
        Dim a As Integer
        data = Split(data2, vbCrLf)
        x = tv.Nodes.Add("Sesje Rady")
        x.tag = 0
        tv.SelectedNode = x
        tv.Select()
        For a = 0 To UBound(data) - 1
            tmp_a = Split(data(a), ",")
            x = tv.SelectedNode.Nodes.Add("Sesja nr " & RomanNum(tmp_a(1)) & " - " & FormatDateTime(tmp_a(2), DateFormat.LongDate))
            x.Tag = tmp_a(0)
        Next
        data2 = getURL("/pobierz_komisje_nowe.asp", "")
        Dim id, id_grupa As Integer
        Dim text As String
        data = Split(data2, vbCrLf)
        For a = 0 To UBound(data) - 1
            hasel = Split(data(a), "###")
            id_grupa = hasel(0)
            id = hasel(1)
            text = hasel(2)
            If id_grupa = 0 Then
                x = tv.Nodes.Add(text)
                x.tag = 0
                tv.SelectedNode = x
                tv.Select()
            Else
                x = tv.SelectedNode.Nodes.Add("Posiedzenie w dniu " & FormatDateTime(text, DateFormat.LongDate))
                x.Tag = id
            End If
        Next
    End Sub

    Private Sub tv_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tv.AfterSelect
        ' A selected group keeps the choose button disabled.
        If tv.SelectedNode.Tag.ToString.Substring(0, 1) <> "g" Then
            tvwybierz.Enabled = True
        Else
            tvwybierz.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Double-clicking the tree chooses as well, so zapisz checks the selection again.
    ''' </summary>
    Private Sub tvwybierz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tvwybierz.Click, tv.DoubleClick
        zapisz()
    End Sub
    Private Sub zapisz()
        If tv.SelectedNode Is Nothing Then Exit Sub
        If tv.SelectedNode.Tag.ToString.Substring(0, 1) <> "g" Then
            ' target must be assigned by the caller before a choice is made.
            target.Tag = tv.SelectedNode.Tag
            target.Text = tv.SelectedNode.Text
            Me.Close()
        End If
    End Sub
End Class
