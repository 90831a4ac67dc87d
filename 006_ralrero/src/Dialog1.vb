''' <summary>
''' Edits five text fields of the record identified by lid, which the caller must set before showing
''' the form. Load clears the boxes, asks getUrl for the record and fills them from the reply, or
''' closes the form if the reply contains "error". OK sends lid and the URL-encoded fields back
''' through getUrl and closes with OK only when the reply contains "ok". Closing resets lid to 0, so
''' lid must be set again before each showing.
''' </summary>
Public Class Dialog1
    Public lid As Integer = 0
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim dyzur As String = txt_dyzur.Text
        Dim okreg As String = txt_okreg.Text
        Dim okreg_opis As String = txt_okreg_opis.Text
        Dim email As String = txt_email.Text
        Dim klub As String = txt_klub.Text

        ' With lid at 0 (the default, and its value after any close) the click does nothing and
        ' the dialog stays open.
        If lid <> 0 Then
            Dim zwrotka As String = getUrl("/v11/radny_informacje_zapisz.asp", "lid=" & lid & "&dyzur=" & System.Web.HttpUtility.UrlEncode(dyzur) & "&okreg=" & System.Web.HttpUtility.UrlEncode(okreg) & "&okreg_opis=" & System.Web.HttpUtility.UrlEncode(okreg_opis) & "&email=" & System.Web.HttpUtility.UrlEncode(email) & "&klub=" & System.Web.HttpUtility.UrlEncode(klub))
            ' InStr returns 0 when the text is absent, so "ok" anywhere in the reply counts as
            ' success; otherwise the form stays open for a retry.
            If InStr(zwrotka, "ok") = 0 Then
                MsgBox("Zapis danych się nie powiódł. Spróbuj ponownie.")
            Else
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Dialog1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        txt_dyzur.Text = ""
        txt_okreg.Text = ""
        txt_okreg_opis.Text = ""
        txt_email.Text = ""
        txt_klub.Text = ""

        Dim zwrotka As String
        zwrotka = getURL("/v11/radny_informacje.asp", "lid=" & lid)

        If InStr(zwrotka, "error") = 0 Then
            Dim wartosci() As String

            ' The reply is expected to hold at least five CRLF-separated lines, read in the same
            ' field order the save request uses.
            wartosci = Split(zwrotka, vbCrLf)

            txt_dyzur.Text = wartosci(0)
            txt_okreg.Text = wartosci(1)
            txt_okreg_opis.Text = wartosci(2)
            txt_email.Text = wartosci(3)
            txt_klub.Text = wartosci(4)
        Else
            Me.Close()
        End If
    End Sub

    Private Sub zamykanie(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        lid = 0
    End Sub

End Class
