' Adds or edits a link through a dialog. On load, a nonzero cm_zid makes it fetch that link's
' fields from the server, and otherwise the fields are cleared for a new link. On OK, it sends the
' fields to the server, and if a nonzero id comes back it passes that id to a browser page's
' aktualizuj_link script. Callers set cm_pid or cm_zid before showing it, and closing resets both
' to zero.
Imports System.Web

Public Class dodajlink
    Public cm_pid As Integer = 0
    Public cm_zid As Integer = 0
    ''' <summary>
    ''' Selects which browser page receives the update: 1 means Form1, and any other value means
    ''' sesjalive.
    ''' </summary>
    Public otwieracz As Integer = 1
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        If nazwa.Text <> "" And url.Text <> "" Then
            Dim pub As Integer = 0
            ' The public flag is sent as 1 only when upr_zarzadzanie is true and the box is
            ' checked, and as 0 otherwise.
            If upr_zarzadzanie And c_publiczny.Checked = True Then pub = 1
            Dim idzapisz As Integer = getURL("/zapisz_link.asp", "publiczny=" & pub & "&pid=" & cm_pid & "&zid=" & cm_zid & "&nazwa=" & HttpUtility.UrlEncode(nazwa.Text) & "&url=" & HttpUtility.UrlEncode(url.Text))

            ' A zero reply counts as failure, so the dialog stays open.
            If idzapisz <> 0 Then
                If otwieracz = 1 Then

                    Form1.browser.Document.InvokeScript("aktualizuj_link", New String() {cm_pid, idzapisz, nazwa.Text, url.Text})
                Else

                    sesjalive.browser.Document.InvokeScript("aktualizuj_link", New String() {cm_pid, idzapisz, nazwa.Text, url.Text})

                End If
                Me.Close()
            End If
        End If
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub dodajlink_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With neither id set there is nothing to edit or attach to.
        If cm_zid = 0 And cm_pid = 0 Then Me.Close()

        If upr_zarzadzanie Then
            c_publiczny.Visible = True
            c_rejestr.Visible = False
        Else
            c_publiczny.Visible = False
            c_rejestr.Visible = False
        End If
        Select Case cm_zid
            Case Is <> 0
                ' Click //edytuj link//
                Dim linia As String = getURL("/pobierz_link.asp", "zid=" & cm_zid)
                If InStr(linia, "ok") <> 0 Then
                    Dim dane As String() = Split(linia, Chr(13) + Chr(10))
                    nazwa.Text = dane(1)
                    url.Text = dane(2)
                    cm_pid = CInt(dane(3))
                    If CInt(dane(4)) = 1 Then
                        c_publiczny.Checked = True
                    Else
                        c_publiczny.Checked = False
                    End If
                Else
                    cm_zid = 0
                    Me.Close()
                End If
            Case Else
                ' Click //dodaj link//
                nazwa.Text = ""
                ' The focus handler selects this prefix so typing replaces it.
                url.Text = "http://"
        End Select
    End Sub
    Private Sub zamykanie(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        cm_zid = 0
        cm_pid = 0
    End Sub
    Private Sub url_focus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles url.GotFocus
        url.SelectAll()
    End Sub
End Class
