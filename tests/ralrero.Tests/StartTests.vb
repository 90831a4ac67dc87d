Imports System.Windows.Forms
Imports Xunit
Imports ralrero

''' <summary>
''' Start programu i logowanie przez prawdziwe okna (Form1, Logowanie) na stand-inie serwera API
''' z danymi startowymi: sekretarz/sesja2024 ma wszystkie uprawnienia.
''' </summary>
<Collection("globalne")>
Public Class StartTests
    Inherits Wspolne

    Public Sub New(serwer As SerwerApi)
        MyBase.New(serwer, False)
    End Sub

    Private Shared Sub Uruchom()
        ' DoEvents lets the main window finish loading, including any sign-in window it opens,
        ' before the test looks at it.
        Okna.Form1.Show()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub Start_WhenNobodyIsSignedIn_OpensTheSignInWindow()
        Uruchom()

        ' With nobody signed in, the program shows Logowanie on its own.
        Assert.True(Okna.Logowanie.Visible)
        Assert.True(Okna.Logowanie.UsernameTextBox.Visible)
        Assert.True(Okna.Form1.ZalogujSięToolStripMenuItem.Visible)
        Assert.False(Okna.Form1.status_zalogowany.Visible)
    End Sub

    <Fact>
    Public Sub SignIn_SeededUser_ShowsUserCouncilCreditsAndServer_AndFillsTheMenus()
        Uruchom()
        ' The third argument is False, so the sign-in is not remembered. That is why autoklucz
        ' stays empty at the end of this test.
        Zaloguj("sekretarz", "sesja2024", False)

        Dim f As Form1 = Okna.Form1
        Assert.Equal("Maria Nowak (21) Rada Miejska w Przykładowie (1)", f.status_zalogowany.Text)
        ' 7 is the term number set by the seed data for this council.
        Assert.Equal(7, kadencja)
        Assert.True(upr_zarzadzanie)
        ' zarządzający dostaje przy logowaniu listę kontaktów
        Assert.Contains(Okna.kontakty.tkontakty, Function(k) k.ktelefon = "600100200")
        Assert.Equal("0", f.kredyty2.Text)
        Assert.Equal("Serwer: api.sessionhost.example", f.serwer.Text)
        Assert.False(f.ZalogujSięToolStripMenuItem.Visible)
        Assert.Contains(f.menu_sesje.DropDownItems.Cast(Of ToolStripItem)(), Function(p) p.Text = "Sesja nr 12 z dnia 2026-12-17")
        ' Find with False searches only the direct children of the menu by Name. Assert.Single
        ' fails unless exactly one item named "grupa4" is found.
        Dim komisja = CType(Assert.Single(f.menu_komisje.DropDownItems.Find("grupa4", False)), ToolStripMenuItem)
        Assert.Equal("Komisja Budżetowa", komisja.Text)
        Assert.Contains(komisja.DropDownItems.Cast(Of ToolStripItem)(), Function(p) p.Text = "Posiedzenie Komisji Budżetowej nr 5 z dnia 2026-12-15")
        ' bez "zapamiętaj dane" nie zostaje klucz automatycznego logowania
        Assert.Equal("", Global.ralrero.My.MySettings.Default.autoklucz)
    End Sub

    <Fact>
    Public Sub SignIn_WrongPassword_ShowsTheErrorMessage_AndClearsTheFields()
        Uruchom()
        ' Plants an old key, so the test can show that a failed sign-in clears it.
        Global.ralrero.My.MySettings.Default.autoklucz = "STARY"
        ' z_tytulem:=True makes each returned text start with the box's title, as in "Błąd
        ' logowania!: …".
        Dim komunikat As String = Assert.Single(Z_oknami(Sub() Zaloguj("sekretarz", "zlehaslo", False), odpowiedz:=DialogResult.OK, z_tytulem:=True))

        Assert.Equal("Błąd logowania!: Błędny login lub hasło. Popraw dane i spróbuj ponownie", komunikat)
        Assert.Equal("", Okna.Logowanie.UsernameTextBox.Text)
        Assert.Equal("", Global.ralrero.My.MySettings.Default.autoklucz)
        ' A failed sign-in leaves the user id at 0.
        Assert.Equal(0, uid)
        Assert.True(Okna.Form1.ZalogujSięToolStripMenuItem.Visible)
    End Sub

    <Fact>
    Public Sub SignIn_Remembered_Close_SignsInAutomaticallyAtTheNextStart()
        Uruchom()
        Zaloguj("sekretarz", "sesja2024", True)
        Assert.NotEqual("", Global.ralrero.My.MySettings.Default.autoklucz)

        ' zamknięcie zapisuje ustawienia (SaveMySettingsOnExit), następne uruchomienie czyta je z pliku:
        ' nikt nie jest zalogowany, ale klucz jest zapamiętany
        uid = 0
        ' Closing the windows stands in for closing the program. Save and Reload then force the
        ' settings through the settings file, as on the next start.
        Zamknij_okna()
        Global.ralrero.My.MySettings.Default.Save()
        Global.ralrero.My.MySettings.Default.Reload()
        ' apiurl is taken back from the reloaded settings, as the program does at startup.
        apiurl = Global.ralrero.My.MySettings.Default.api_url
        Uruchom()

        ' 21 is the seeded user's id, shown in brackets in the status text.
        Assert.Equal(21, uid)
        Assert.StartsWith("Maria Nowak (21)", Okna.Form1.status_zalogowany.Text)
    End Sub
End Class
