' Shows a chosen user's advanced permissions page in an embedded web browser and puts the user's
' name in the window title. The caller sets uimie, unazwisko and uuid before the form loads. Load
' exposes the form to page script and then opens the address built from shared application values.
Imports System.Security.Permissions

<System.Runtime.InteropServices.ComVisible(True),  _
PermissionSet(SecurityAction.Demand, name:="FullTrust")> _
Public Class uprawnienia_zaawansowane
    Public uimie As String
    Public unazwisko As String
    Public uuid As Integer
    Private Sub uprawnienia_zaawansowane_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set before navigation so scripts on the page can call this form's public members.
        WebBrowser1.ObjectForScripting = Me
        otworz_adres()
    End Sub
    Public Sub otworz_adres()
        Me.Text = uimie & " " & unazwisko & " - Uprawnienia użytkownika"
        Dim i As Integer
        Randomize()
        ' The random value from 0 to 999999, sent as lnrnd, makes each request address differ
        ' between openings.
        i = Int(1000000 * Rnd)
        WebBrowser1.Visible = True
        Dim url As String = apiurl & "/v6/uprawnienia_zaawansowane.asp?v=" & wersja_aplikacji & "&ukod=" & ukod & "&kid=" & kadencja & "&uid=" & uid & "&lnrnd=" & i & "&id=" & uuid
        WebBrowser1.Url = New Uri(url)
        WebBrowser1.Select()
    End Sub
End Class
