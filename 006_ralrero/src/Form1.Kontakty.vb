Partial Public Class Form1

    ''' <summary>
    ''' Aktywność użytkowników: strona serwera w osobnym oknie.
    ''' </summary>
    Private Sub AktywnośćUżytkownikówToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AktywnośćUżytkownikówToolStripMenuItem.Click
        browserek_load(adres_strony("/v7/aktywnosc_uzytkownikow.asp", ""), "Aktywność użytkowników")
    End Sub

    ''' <summary>
    ''' Raporty obecności (pozycja widoczna z uprawnieniem zarządzania): strona serwera w osobnym oknie.
    ''' </summary>
    Private Sub raportyobecnosci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles raportyobecnosci.Click
        browserek_load(adres_strony("/v7/raporty_obecnosci.asp", ""), "Raporty obecności")
    End Sub

End Class
