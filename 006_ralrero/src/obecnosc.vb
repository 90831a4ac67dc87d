''' <summary>
''' Lista obecności posiedzenia obecnoscid (strona serwera).
''' </summary>
Public Class obecnosc
    Public obecnoscid As Integer = 0

    Private Sub obecnosc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        WebBrowser1.Url = New System.Uri(adres_strony("/v7/obecnosc.asp", "sid=" & obecnoscid))
    End Sub
End Class
