''' <summary>
''' A dialog that loads one item from the server (or starts a blank one when iid is 0) and fills
''' text boxes plus author and type combo lists from the reply. It then posts the edited fields back
''' or deletes the item. The Tag of each combo box holds the numeric id of its current choice. The
''' arrays autorzy and typy keep the raw "id|name" entries in the same order as the combo items, so
''' a selected index maps back to an id. The caller must set iid and kod before the form loads,
''' because every request sends them.
''' </summary>
Public Class edycja
    Public iid As Integer = 0
    Public kod As String = ""
    Private autorzy
    Private typy
    Private Sub edycja_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If iid = 0 Then
            bt_usun.Visible = False
            Me.Text = "Dodaj interpelację"
            tbczas.Text = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
        Else
            Me.Text = "Edycja zapytania"
            bt_usun.Visible = True
        End If
        Dim s As String
        ' The reply has "|##|"-separated sections: record fields, then types, then authors. Within
        ' each section the parts are separated by "#$%&".
        s = getURL("/v11/interpelacja_edycja.asp", "id=" & iid & "&ikod=" & kod)
        ' If either marker is missing, no fields are filled and both combo lists stay empty.
        If InStr(s, "|##|") <> 0 And InStr(s, "#$%&") <> 0 Then
            Dim arr() As String = Split(s, "|##|")
            Dim arr1() As String = Split(arr(0), "#$%&")
            Dim id_autor As Integer = arr1(0)
            Dim id_typ As Integer = arr1(1)
            Dim czas As String = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
            ' The server timestamp replaces the current time only if it parses as a date.
            If IsDate(arr1(2)) Then czas = arr1(2)
            Dim tytul As String = arr1(3)
            Dim nr As String = arr1(4)
            Dim pub As Integer = arr1(5)
            Dim tresc_ As String = arr1(6)
            autor.Tag = id_autor
            typ.Tag = id_typ
            If pub = 1 Then
                publiczne.Checked = True
            Else
                publiczne.Checked = False
            End If
            tresc.Text = tresc_
            temat.Text = tytul
            numer.Text = nr
            tbczas.Text = czas
            autorzy = Split(arr(2), "#$%&")
            Dim arrTemp
            Dim autorindex As Integer = 0
            ' autorindex stays 0 when no entry matches, so the first author is chosen.
            For i = 0 To UBound(autorzy)
                arrTemp = Split(autorzy(i), "|")
                Dim id_au As Integer = arrTemp(0)
                If id_au = id_autor Then
                    autorindex = i
                    autor.Tag = id_au
                End If
                autor.Items.Add(arrTemp(1))
            Next
            ' Moving from -1 to a valid index raises autor_SelectedIndexChanged, which rewrites
            ' autor.Tag from the chosen entry.
            autor.SelectedIndex = autorindex
            ' Types sit in section 1, before the authors in section 2. autorindex is reused here
            ' for the type index.
            typy = Split(arr(1), "#$%&")
            autorindex = 0
            For i = 0 To UBound(typy)
                arrTemp = Split(typy(i), "|")
                Dim id_ty As Integer = arrTemp(0)
                If id_ty = id_typ Then
                    autorindex = i
                    typ.Tag = id_ty
                End If
                typ.Items.Add(arrTemp(1))
            Next
            typ.SelectedIndex = autorindex
        End If
    End Sub

    Private Sub autor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles autor.SelectedIndexChanged
        Dim sel As Integer
        sel = autor.SelectedIndex
        ' When SelectedIndex is -1, no entry matches and the Tag keeps its old value.
        For i = 0 To UBound(autorzy)
            Dim id_au As Integer = Split(autorzy(i), "|")(0)
            If i = sel Then
                autor.Tag = id_au
                Exit Sub
            End If
        Next
    End Sub

    Private Sub typ_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles typ.SelectedIndexChanged
        Dim sel As Integer
        sel = typ.SelectedIndex
        For i = 0 To UBound(typy)
            Dim id_ty As Integer = Split(typy(i), "|")(0)
            If i = sel Then
                typ.Tag = id_ty
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' This handler saves the item. Empty content is refused before any request is made.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        If tresc.Text = "" Then
            MsgBox("Pole treść nie może być puste. Uzupełnij je i spróbuj ponownie.", MsgBoxStyle.OkOnly, "Błąd")
            Exit Sub
        End If
        Dim pub As Integer = 0
        If publiczne.Checked = True Then
            pub = 1
        Else
            pub = 0
        End If
        Dim czas As String
        If IsDate(tbczas.Text) Then
            czas = tbczas.Text
        Else
            ' Assigning Now to a String formats it with the current culture.
            czas = Now
        End If

        ' Only the exact reply "ok" counts as success. On success the list browser in interpelacje
        ' is refreshed and the dialog closes.
        If getURL("/v5/interpelacja_zapisz.asp", "czas=" & System.Web.HttpUtility.UrlEncode(czas) & "&id=" & iid & "&kod=" & kod & "&typ=" & typ.Tag & "&numer=" & System.Web.HttpUtility.UrlEncode(numer.Text) & "&autor=" & autor.Tag & "&temat=" & System.Web.HttpUtility.UrlEncode(temat.Text) & "&pb=" & pub & "&tresc=" & System.Web.HttpUtility.UrlEncode(tresc.Text)) = "ok" Then
            My.Forms.interpelacje.WebBrowser1.Refresh()
            Me.Close()
        Else
            MsgBox("Wystąpił błąd podczas zapisywania zapytania." & Chr(13) & "Spróbuj ponownie.", MsgBoxStyle.OkOnly, "Błąd")
        End If
    End Sub

    Private Sub bt_usun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_usun.Click
        If (MessageBox.Show("Czy na pewno chcesz usunąć to zapytanie?", "Usuwanie zapytania", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes) Then
            ' Any reply other than "ok" is shown as a permission error.
            If getURL("/v5/interpelacja_usun.asp", "id=" & iid & "&kod=" & kod) = "ok" Then
                My.Forms.interpelacje.WebBrowser1.Refresh()
                Me.Close()
            Else
                MsgBox("Nie masz uprawnień do usunięcia tego zapytania." & Chr(13) & "Spróbuj ponownie.")
            End If
        End If
    End Sub
End Class
