''' <summary>
''' Drugie okno posiedzenia na żywo ("asystent"): pokazuje posiedzenie sesid obok głównego okna.
''' Formularze otwierane z niego mają otwieracz = 2. ComVisible, bo strona posiedzenia woła
''' program przez window.external, tak jak w Form1.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Security.Permissions.PermissionSetAttribute(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Public Class sesjalive
    Public sesid As Integer = 0

    Private Sub sesjalive_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        browser.ObjectForScripting = Me
    End Sub

    ''' <summary>
    ''' Otwiera posiedzenie sid w tym oknie.
    ''' </summary>
    Public Sub otworz_posiedzenie(ByVal sid As Integer)
        sesid = sid
        browser.Url = New System.Uri(adres_strony("/v7/posiedzenie.asp", "id=" & sid))
    End Sub

    ''' <summary>
    ''' Głosowanie zostało zapisane - strona posiedzenia oznacza je jako zapisane.
    ''' </summary>
    Public Sub oznacz_zapisane(ByVal id As Integer)
        wywolaj_skrypt(browser, "oznacz_zapisane", id)
    End Sub

    ''' <summary>
    ''' Uchwała została zatwierdzona pod numerem nr.
    ''' </summary>
    Public Sub zatwierdzono_uchwale(ByVal zid As Integer, ByVal nr As String)
        wywolaj_skrypt(browser, "zatwierdzono_uchwale", zid, nr)
    End Sub

    Private Sub OdswiezToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OdswiezToolStripMenuItem.Click
        otworz_posiedzenie(sesid)
    End Sub

    Private Sub ModułDyskusjaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModułDyskusjaToolStripMenuItem.Click
        browser.Url = New System.Uri(adres_strony("/v7/forum.asp", "sid=" & sesid))
    End Sub

    Private Sub sesja_norvitro_dysk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sesja_norvitro_dysk.Click
        browser.Url = New System.Uri(adres_strony("/v7/dyskusja.asp", "sid=" & sesid))
    End Sub

    Private Sub sesja_norvitro_pyt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sesja_norvitro_pyt.Click
        browser.Url = New System.Uri(adres_strony("/v7/pytania.asp", "sid=" & sesid))
    End Sub
End Class
