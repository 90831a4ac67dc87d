' Lets the user create, edit or delete a contact group, exchanging the data with the server
' through getURL. On load, a nonzero grupa_numer fetches the group's fields as one "$$$"-separated
' string and fills the controls; zero clears the controls and sets default numbering. ukrywaj
' shows or hides the register and sessions controls to match their checkboxes, both after loading
' and whenever either box changes. Saving and deleting each send a request, then reload the
' contacts and the menu and close the form once the server's reply signals success. Dragging
' TableLayoutPanel4 or Label6 moves the window.
Imports System.Web

Public Class nowagrupa

  ''' <summary>
  ''' The drag flag and the offsets are shared by both sets of mouse handlers, so the panel and the
  ''' label move the window in the same way.
  ''' </summary>
  Dim drag As Boolean
  Dim mousex As Integer
  Dim mousey As Integer
  ''' <summary>
  ''' Must be set before the form loads: 0 means a new group, any other value is the id of an
  ''' existing group to load and edit.
  ''' </summary>
  Public grupa_numer As Integer = 0
  Private Sub Form1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TableLayoutPanel4.MouseDown
    drag = True
    ' Stores the cursor's offset from the form's corner. For example, with the cursor at X 500 and
    ' Left at 300, mousex is 200, so moving the cursor to 520 sets Left to 320.
    mousex = Windows.Forms.Cursor.Position.X - Me.Left
    mousey = Windows.Forms.Cursor.Position.Y - Me.Top
  End Sub

  Private Sub Form1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TableLayoutPanel4.MouseMove
    If drag Then
      Me.Top = Windows.Forms.Cursor.Position.Y - mousey
      Me.Left = Windows.Forms.Cursor.Position.X - mousex
    End If
  End Sub

  Private Sub Form1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TableLayoutPanel4.MouseUp
    drag = False
  End Sub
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

  Private Sub nowagrupa_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    ' f to i carry the numbering values out of both branches so that the shared assignments after
    ' the If can fill the numbering text boxes.
    Dim f, g, h, i As Object
    If grupa_numer <> 0 Then
      Dim wynik As Object = getURL("/v7/pobierz_parametry_grupy.asp", "gid=" & grupa_numer)
      ' A reply without "$$$" is taken as failure. Otherwise the fields are read by position from
      ' index 1 to 14, and index 0 is not used.
      If InStr(wynik, "$$$") <> 0 Then
        Dim parametry() As String = Split(wynik, "$$$")
        usungrupe.Visible = True
        grupa_nazwa.Text = parametry(1)
        ' Flags arrive as text, and only "1" checks a box; any other value leaves it unchecked.
        If parametry(2) = "1" Then
          posiedzenia.Checked = True
        Else
          posiedzenia.Checked = False
        End If
        posiedzenie_nazwa.Text = parametry(3)
        If parametry(4) = "1" Then
          numeracja_posiedzen.Checked = True
        Else
          numeracja_posiedzen.Checked = False
        End If
        If parametry(5) = "1" Then
          rejestr.Checked = True
        Else
          rejestr.Checked = False
        End If
        rejestr_nazwa.Text = parametry(6)
        dokument_nazwa.Text = parametry(7)
        schemat.Text = parametry(8)
        f = parametry(9)
        g = parametry(10)
        h = parametry(11)
        i = parametry(12)
        If parametry(13) = "1" Then
          dyskutanci.Checked = True
        Else
          dyskutanci.Checked = False
        End If
        If parametry(14) = "1" Then
          gtemp.Checked = True
        Else
          gtemp.Checked = False
        End If
        Me.Text = "Konfiguracja grupy " & parametry(1)
      Else
        ' Close does not leave this Sub, so the numbering boxes and ukrywaj below still run on the
        ' closing form.
        grupa_numer = 0
        Me.Close()
      End If
    Else
      usungrupe.Visible = False
      grupa_nazwa.Text = ""
      posiedzenia.Checked = False
      posiedzenie_nazwa.Text = ""
      numeracja_posiedzen.Checked = False
      rejestr.Checked = False
      rejestr_nazwa.Text = ""
      dokument_nazwa.Text = ""
      schemat.Text = ""
      ' Default numbering for a new group: parts 2, 3 and 4, and format 1.
      f = 2
      g = 3
      h = 4
      i = 1
      Me.Text = "Dodawanie grupy kontaktów"
    End If
    numeracja_1.Text = f
    numeracja_2.Text = g
    numeracja_3.Text = h
    format_numeracji_posiedzen.Text = i
    ' Run after the checkboxes are set, so the visible controls match the loaded or default state.
    ukrywaj()
  End Sub

  ''' <summary>
  ''' Every register control follows rejestr, and every sessions and numbering control follows
  ''' posiedzenia, with each group shown or hidden as a whole.
  ''' </summary>
  Private Sub ukrywaj()
    If rejestr.Checked = True Then
      rejestr_nazwa.Visible = True
      dokument_nazwa.Visible = True
      schemat.Visible = True
      Label3.Visible = True
      Label4.Visible = True
      Label5.Visible = True
    Else
      rejestr_nazwa.Visible = False
      dokument_nazwa.Visible = False
      schemat.Visible = False
      Label3.Visible = False
      Label4.Visible = False
      Label5.Visible = False
    End If
    If posiedzenia.Checked = True Then
      Label2.Visible = True
      posiedzenie_nazwa.Visible = True
      numeracja_posiedzen.Visible = True
      numeracja_0.Visible = True
      numeracja_1.Visible = True
      numeracja_2.Visible = True
      numeracja_3.Visible = True
      numeracja_5.Visible = True
      format_numeracji_label.Visible = True
      format_numeracji_posiedzen.Visible = True
    Else
      Label2.Visible = False
      posiedzenie_nazwa.Visible = False
      numeracja_posiedzen.Visible = False
      numeracja_0.Visible = False
      numeracja_1.Visible = False
      numeracja_2.Visible = False
      numeracja_3.Visible = False
      numeracja_5.Visible = False
      format_numeracji_label.Visible = False
      format_numeracji_posiedzen.Visible = False
    End If
  End Sub

  Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
    Dim poz As Integer
    Dim num As Integer
    Dim rejestr_ As Integer
    Dim gdys As Integer = 0
    Dim gtemp_ As Integer = 0
    ' Each checkbox is sent as 1 or 0, the same convention Load uses when it reads the fields
    ' back.
    If posiedzenia.Checked Then poz = 1 Else poz = 0
    If numeracja_posiedzen.Checked Then num = 1 Else num = 0
    If rejestr.Checked Then rejestr_ = 1 Else rejestr_ = 0
    If dyskutanci.Checked Then gdys = 1
    If gtemp.Checked Then gtemp_ = 1 Else gtemp_ = 0
    ' gid 0 asks the server to create a group. Free-text fields are URL-encoded, but the numbering
    ' boxes are sent as typed. Only an exact reply of "1" counts as a successful save.
    If getURL("/v7/zapisz_grupe2.asp", "gtemp=" & gtemp_ & "&gid=" & grupa_numer & "&nazwa=" & HttpUtility.UrlEncode(grupa_nazwa.Text) & "&dys=" & gdys & "&posiedzenia=" & poz & "&nazwa_posiedzenia=" & HttpUtility.UrlEncode(posiedzenie_nazwa.Text) & "&numeracja=" & num & "&rejestr=" & rejestr_ & "&rejestr_nazwa=" & HttpUtility.UrlEncode(rejestr_nazwa.Text) & "&dokument_nazwa=" & HttpUtility.UrlEncode(dokument_nazwa.Text) & "&schemat=" & HttpUtility.UrlEncode(schemat.Text) & "&num1=" & numeracja_1.Text & "&num2=" & numeracja_2.Text & "&num3=" & numeracja_3.Text & "&fnum=" & format_numeracji_posiedzen.Text) = "1" Then
      ralrero.kontakty.wczytaj_kontakty()
      odswiez_menu(kadencja)
      Me.Close()
    Else
      MsgBox("Zapis nie powiódł się.")
    End If
  End Sub

  Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
    Me.Close()
  End Sub

  Private Sub usungrupe_Click(sender As System.Object, e As System.EventArgs) Handles usungrupe.Click
    ' Deletion needs an existing group id and a Yes answer in the confirmation box.
    If grupa_numer <> 0 And MessageBox.Show("Czy na pewno chcesz usunąć grupę " & grupa_nazwa.Text & "?", "Usuwanie grupy", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
      Dim pom As Object = getURL("/usun_grupe.asp", "gid=" & grupa_numer)
      ' Any reply containing "ok" counts as success; in that case the contacts are reloaded before
      ' the menu is refreshed, and then the form closes.
      If InStr(pom, "ok") <> 0 Then
        ralrero.kontakty.wczytaj_kontakty()
        MsgBox("Grupa została pomyślnie usunięta.")
        odswiez_menu(kadencja)
        Me.Close()
      Else
        MsgBox("Usuwanie grupy nie powiodło się.")
      End If
    End If
  End Sub

  Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
    Me.Close()
  End Sub

  ''' <summary>
  ''' Keeps the register controls' visibility in step with the checkbox as the user toggles it.
  ''' </summary>
  Private Sub rejestr_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rejestr.CheckedChanged
    ukrywaj()
  End Sub

  ''' <summary>
  ''' Keeps the sessions and numbering controls' visibility in step with the checkbox as the user
  ''' toggles it.
  ''' </summary>
  Private Sub posiedzenia_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles posiedzenia.CheckedChanged
    ukrywaj()
  End Sub
End Class
