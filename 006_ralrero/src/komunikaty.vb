''' <summary>
''' Lista komunikatów (strona serwera). ComVisible, bo strona woła edycja przez window.external.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Security.Permissions.PermissionSetAttribute(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Public Class komunikaty

    Private Sub komunikaty_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ustawione przed wczytaniem strony, żeby jej skrypty od razu widziały formularz
        WebBrowser1.ObjectForScripting = Me
        otworz_adres()
    End Sub

    ''' <summary>
    ''' Wczytuje (ponownie) listę komunikatów.
    ''' </summary>
    Public Sub otworz_adres()
        WebBrowser1.Url = New System.Uri(adres_strony("/v7/komunikaty.asp", ""))
        WebBrowser1.Select()
    End Sub

    ''' <summary>
    ''' Wołane ze strony: edycja komunikatu o numerze id.
    ''' </summary>
    Public Sub edycja(ByVal id As Integer)
        komunikat_dodaj.id = id
        komunikat_dodaj.Show()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        edycja(0)
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub
End Class
