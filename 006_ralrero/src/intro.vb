''' <summary>
''' Okno powitalne pokazywane po zalogowaniu, dopóki konto nie jest w pełni zweryfikowane
''' (weryfikacja_konta poniżej 5); strona serwera prowadzi przez uzupełnienie danych konta.
''' </summary>
Public Class intro

    Private Sub intro_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        WebBrowser1.Url = New System.Uri(adres_strony("/v11/intro.asp", ""))
    End Sub
End Class
