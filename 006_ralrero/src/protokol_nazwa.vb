''' <summary>
''' Zmiana nazwy załącznika protokołu; otwierana ze strony protokołu (protokoly.zmien_nazwe).
''' </summary>
Public Class protokol_nazwa

    ''' <summary>
    ''' Both values are set by the caller before the dialog is shown. With number 0, the OK button
    ''' saves nothing.
    ''' </summary>
    Public numer_zalacznika As Integer = 0
    Public kod_zalacznika As String = ""

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim nazwaZAL As String = TextBox1.Text

        ' An empty name or a zero number leaves the dialog open with no message.
        If nazwaZAL <> "" And numer_zalacznika <> 0 Then
            Dim odp As String = getURL("/v4/protokol_zapisz_nazwe.asp", "id=" & numer_zalacznika & "&pk=" & System.Web.HttpUtility.UrlEncode(kod_zalacznika) & "&nazwa=" & System.Web.HttpUtility.UrlEncode(nazwaZAL))
            ' Any reply containing "ok" anywhere counts as success. Any other reply keeps the
            ' dialog open so the user can retry.
            If InStr(odp, "ok") <> 0 Then
                ' lista na stronie protokołu jest wczytywana ponownie dopiero po zapisie
                protokoly.otworz_adres()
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

    ''' <summary>
    ''' Selecting the whole text lets typing replace whatever the box holds.
    ''' </summary>
    Private Sub protokol_nazwa_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        TextBox1.SelectAll()
    End Sub
End Class
