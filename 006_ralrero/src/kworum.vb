''' <summary>
''' Sprawdzenie kworum na posiedzeniu kworumid (strona serwera).
''' </summary>
Public Class kworum
    Public kworumid As Integer = 0

    Private Sub kworum_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        WebBrowser1.Url = New System.Uri(adres_strony("/v7/kworum.asp", "sid=" & kworumid))
    End Sub
End Class
