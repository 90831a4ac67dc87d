' Edits the text of one statement on a server: on load it fetches existing text when wypowiedz_id
' and punkt are both set, and the save button posts the text back, then notifies the browser page
' that opened the editor. Callers set the public fields before the form loads.
Imports System.Web
Public Class edytor_wypowiedzi
  Public wypowiedz_id As Integer = 0
  Public punkt As Integer = 0
  ''' <summary>
  ''' 1 notifies Form1's browser after a save, 2 notifies sesjalive's; other values notify nothing.
  ''' </summary>
  Public otwieracz As Integer = 0

  Private Sub edytor_wypowiedzi_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    wypowiedz.Text = ""
    If wypowiedz_id <> 0 And punkt <> 0 Then
      Dim wyp As String = getURL("/v3/otworz_wypowiedz.asp", "pid=" & punkt & "&id=" & wypowiedz_id)
      If wyp <> "error" Then
        wypowiedz.Text = wyp
      Else
        Me.Close()
      End If
    ElseIf wypowiedz_id = 0 And punkt = 0 Then
      ' With neither value set there is nothing to edit, so the form closes.
      Me.Close()
    Else
      ' Only one value set, e.g. punkt=5 with id 0, opens an empty editor with focus on the text
      ' box.
      Me.Show()
      Application.DoEvents()
      wypowiedz.Focus()
    End If
  End Sub

  Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
    If wypowiedz.Text <> "" Then
      Dim rezultat As String = getURL("/v3/zapisz_wypowiedz.asp", "pkt=" & punkt & "&wid=" & wypowiedz_id & "&text=" & HttpUtility.UrlEncode(wypowiedz.Text))
      ' A numeric reply such as "42" becomes wypowiedz_id and is passed to the page's
      ' wrzuc_wypowiedz script as "Wypowiedź nr 42".
      If rezultat <> "error" And IsNumeric(rezultat) Then
        wypowiedz_id = rezultat
        If otwieracz = 1 Then
          Form1.browser.Document.InvokeScript("wrzuc_wypowiedz", New String() {punkt, wypowiedz_id, "Wypowiedź nr " & wypowiedz_id})
        ElseIf otwieracz = 2 Then
          sesjalive.browser.Document.InvokeScript("wrzuc_wypowiedz", New String() {punkt, wypowiedz_id, "Wypowiedź nr " & wypowiedz_id})
        End If
        Me.Close()
      ElseIf rezultat = "ok" Then
        Me.Close()
      Else
        MsgBox("Zapis nie powiódł się.", , "Komunikat")
      End If
    Else
      MsgBox("Nie wypełniłeś wymaganych pól. Wybierz autora oraz uzupełnij treść wypowiedzi", , "Komunikat")
    End If
  End Sub
End Class
