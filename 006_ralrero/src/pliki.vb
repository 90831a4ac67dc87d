''' <summary>
''' Repozytorium dokumentów (strona serwera): dodawanie dokumentów, zmiana nazwy
''' (repo_zmien_nazwe) i otwieranie dokumentów. ComVisible, bo strona woła zmien_nazwe i
''' otworz_url przez window.external.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Security.Permissions.PermissionSetAttribute(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Public Class pliki

    Private Sub pliki_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        WebBrowser1.ObjectForScripting = Me
        otworz()
    End Sub

    ''' <summary>
    ''' Wczytuje (ponownie) listę dokumentów.
    ''' </summary>
    Public Sub otworz()
        WebBrowser1.Url = New System.Uri(adres_strony("/v11/repozytorium.asp", ""))
        WebBrowser1.Select()
    End Sub

    ''' <summary>
    ''' Wołane ze strony: zmiana nazwy dokumentu did o kodzie kod.
    ''' </summary>
    Public Sub zmien_nazwe(ByVal did As Integer, ByVal kod As String, ByVal nazwa As String)
        repo_zmien_nazwe.did = did
        repo_zmien_nazwe.kod = kod
        repo_zmien_nazwe.nazwa = nazwa
        repo_zmien_nazwe.ShowDialog()
    End Sub

    ''' <summary>
    ''' Wołane ze strony: otwiera dokument w przeglądarce systemowej (tylko http i https).
    ''' </summary>
    Public Sub otworz_url(ByVal x As Object)
        Dim adres As String = CStr(x)
        If adres IsNot Nothing AndAlso (adres.StartsWith("http://", StringComparison.OrdinalIgnoreCase) OrElse adres.StartsWith("https://", StringComparison.OrdinalIgnoreCase)) Then
            Process.Start(adres)
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Try
                Using wc As New System.Net.WebClient()
                    wc.UploadFile(apiurl & "/v11/repozytorium_wyslij_plik.asp?uid=" & uid & "&ukod=" & ukod, OpenFileDialog1.FileName)
                End Using
                otworz()
            Catch ex As System.Net.WebException
                MsgBox("Wysyłanie dokumentu nie powiodło się." & vbCr & ex.Message, MsgBoxStyle.Critical, "Błąd")
            End Try
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub
End Class
