''' <summary>
''' Renames an attachment: the caller sets did, kod and nazwa before showing the form, and load puts
''' nazwa in TextBox1 with its text selected for overtyping. OK sends did, kod and the URL-encoded
''' new name through getUrl, and on an "ok" reply calls pliki.otworz() before closing with OK.
''' </summary>
Public Class repo_zmien_nazwe

    Public did As Integer = 0
    Public kod As String = ""
    Public nazwa As String = ""

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim nazwaZAL As String = TextBox1.Text

        ' An empty name, a did of 0 or an empty kod makes the click do nothing.
        If nazwaZAL <> "" And did <> 0 And kod <> "" Then
            Dim odp As String
            odp = getUrl("/v11/repozytorium_zapisz_nazwe.asp", "did=" & did & "&kod=" & kod & "&nazwa=" & System.Web.HttpUtility.UrlEncode(nazwaZAL))
            If InStr(odp, "ok") <> 0 Then
                pliki.otworz()
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                MsgBox("Zmiana nazwy załącznika nie powiodła się. Spróbuj ponownie.")
            End If
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub repo_zmien_nazwe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBox1.Text = nazwa
        TextBox1.SelectAll()
    End Sub
End Class
