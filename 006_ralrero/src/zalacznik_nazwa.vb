' Edits an attachment's name and its public and register flags on the server. On load it fetches
' the settings for zid and fills the form. OK sends the values back, and on an "ok" reply it
' updates the attachment in the page of the window chosen by otwieracz.
Imports System.Web

Public Class zalacznik_nazwa
    Public zid As Integer
    ''' <summary>
    ''' A value of 2 targets the sesjalive browser instead; any other value skips the page update.
    ''' </summary>
    Public otwieracz As Integer = 0 'jesli ustawione na 1, to formularz jest wywoływany z głównego okna
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        zapisz_nazwe()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub zalacznik_nazwa_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        nazwa.Text = ""
        Dim tmp As String = getURL("/v3/pobierz_ustawienia_zalacznika.asp", "id=" & zid)
        ' The reply must contain a line break and no "error", otherwise the dialog closes. Its
        ' lines are read in order as public flag, register flag, name and time added.
        If InStr(tmp, vbCrLf) <> 0 And InStr(tmp, "error") = 0 Then
            Dim tbl As String() = Split(tmp, vbCrLf)
            Dim pb As String = tbl(0)
            Dim rj As String = tbl(1)
            Dim nzw As String = tbl(2)
            Dim czd As String = tbl(3)
            nazwa.Text = nzw
            ' A first line of 1 checks the public box; any other value clears it.
            If pb = 1 Then
                c_publiczny.Checked = True
            Else
                c_publiczny.Checked = False
            End If
            If rj = 1 Then
                c_rejestr.Checked = True
            Else
                c_rejestr.Checked = False
            End If
            czas_dodania.Text = czd
        Else
            Me.Close()
        End If
        selekta()
    End Sub
    ''' <summary>
    ''' Focuses the name box and selects all of its text, so typing replaces the loaded name.
    ''' </summary>
    Private Sub selekta()
        With nazwa
            .Select()
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub
    Private Sub zapisz_nazwe()
        Dim pb As Integer = 0
        Dim rj As Integer = 0
        If c_publiczny.Checked Then
            pb = 1
        End If
        If c_rejestr.Checked Then
            rj = 1
        End If
        Dim nzw As String = nazwa.Text
        ' An empty name or a zid of 0 skips saving, but the dialog still closes below.
        If nzw <> "" And zid <> 0 Then
            If InStr(getURL("/v3/zapisz_nazwe_zalacznika.asp", "pb=" & pb & "&rj=" & rj & "&zid=" & zid & " &nazwa=" & System.Web.HttpUtility.UrlEncode(nzw)), "ok") <> 0 Then
                ' The name is HTML-encoded before it goes to the page script, and public
                ' attachments get a [Pub] marker.
                nzw = System.Web.HttpUtility.HtmlEncode(nzw)
                If pb = 1 Then
                    nzw = nzw & " <span><b> [Pub]</b></span>"
                End If
                If otwieracz = 1 Then
                    Form1.browser.Document.InvokeScript("aktualizuj_zalacznik", New String() {nzw, "", 0, 0, zid})
                ElseIf otwieracz = 2 Then
                    sesjalive.browser.Document.InvokeScript("aktualizuj_zalacznik", New String() {nzw, "", 0, 0, zid})
                End If
            Else
                MsgBox("Zmiana nazwy załącznika nie powiodła się. Spróbuj ponownie.")
            End If
        End If
        Me.Close()
    End Sub
End Class
