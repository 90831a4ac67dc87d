Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports ralrero

''' <summary>
''' Start programu i logowanie przez prawdziwe okna (Form1, Logowanie) na stand-inie serwera API
''' z danymi startowymi: sekretarz/sesja2024 ma wszystkie uprawnienia.
''' </summary>
<Collection("globalne")>
Public Class StartTests
    Implements IClassFixture(Of SerwerApi), IDisposable

    Private ReadOnly poprzedni_proxy As Net.IWebProxy = Net.WebRequest.DefaultWebProxy

    Public Sub New(serwer As SerwerApi)
        ' program zostaje przy swoim adresie serwera i łączy się przez proxy, jak z http_proxy
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy(serwer.Proxy)
        apiurl = Global.ralrero.My.MySettings.Default.api_url
        api_url = apiurl
        uid = 0
        ukod = ""
        tryb_niewidzacy = False
        Global.ralrero.My.MySettings.Default.uid = 0
        Global.ralrero.My.MySettings.Default.autoklucz = ""
        Zamknij_okna()
    End Sub

    Private Shared ReadOnly Property Okna As Global.ralrero.My.MyProject.MyForms
        Get
            Return Global.ralrero.My.MyProject.Forms
        End Get
    End Property

    Private Shared Sub Zamknij_okna()
        Okna.Form1 = Nothing
        Okna.Logowanie = Nothing
        Okna.kontakty = Nothing
    End Sub

    Private Shared Sub Uruchom()
        Okna.Form1.Show()
        Application.DoEvents()
    End Sub

    Private Shared Sub Zaloguj(login As String, haslo As String, zapamietaj As Boolean)
        Dim okno As Logowanie = Okna.Logowanie
        okno.UsernameTextBox.Text = login
        okno.PasswordTextBox.Text = haslo
        okno.save.Checked = zapamietaj
        okno.OK.PerformClick()
    End Sub

    <Fact>
    Public Sub Start_WhenNobodyIsSignedIn_OpensTheSignInWindow()
        Uruchom()

        Assert.True(Okna.Logowanie.Visible)
        Assert.True(Okna.Logowanie.UsernameTextBox.Visible)
        Assert.True(Okna.Form1.ZalogujSięToolStripMenuItem.Visible)
        Assert.False(Okna.Form1.status_zalogowany.Visible)
    End Sub

    <Fact>
    Public Sub SignIn_SeededUser_ShowsUserCouncilCreditsAndServer_AndFillsTheMenus()
        Uruchom()
        Zaloguj("sekretarz", "sesja2024", False)

        Dim f As Form1 = Okna.Form1
        Assert.Equal("Maria Nowak (21) Rada Miejska w Przykładowie (1)", f.status_zalogowany.Text)
        Assert.Equal("250", f.kredyty2.Text)
        Assert.Equal("Serwer: api.sessionhost.example", f.serwer.Text)
        Assert.False(f.ZalogujSięToolStripMenuItem.Visible)
        Assert.Contains(f.menu_sesje.DropDownItems.Cast(Of ToolStripItem)(), Function(p) p.Text = "Sesja nr 12 z dnia 2026-12-17")
        Dim komisja = CType(Assert.Single(f.menu_komisje.DropDownItems.Find("grupa4", False)), ToolStripMenuItem)
        Assert.Equal("Komisja Budżetowa", komisja.Text)
        Assert.Contains(komisja.DropDownItems.Cast(Of ToolStripItem)(), Function(p) p.Text = "Posiedzenie Komisji Budżetowej nr 5 z dnia 2026-12-15")
        ' bez "zapamiętaj dane" nie zostaje klucz automatycznego logowania
        Assert.Equal("", Global.ralrero.My.MySettings.Default.autoklucz)
    End Sub

    <Fact>
    Public Sub SignIn_WrongPassword_ShowsTheErrorMessage_AndClearsTheFields()
        Uruchom()
        Dim komunikat As String = Nothing
        Using zegar As New Timer With {.Interval = 100}
            AddHandler zegar.Tick,
                Sub()
                    For Each okno As Form In Application.OpenForms
                        If okno.GetType().Name = "MessageBoxForm" Then
                            komunikat = okno.Text & ": " & CStr(okno.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(okno))
                            okno.DialogResult = DialogResult.OK
                            zegar.Stop()
                            Exit For
                        End If
                    Next
                End Sub
            zegar.Start()
            Zaloguj("sekretarz", "zlehaslo", False)
        End Using

        Assert.Equal("Błąd logowania!: Błędny login lub hasło. Popraw dane i spróbuj ponownie", komunikat)
        Assert.Equal("", Okna.Logowanie.UsernameTextBox.Text)
        Assert.Equal(0, uid)
        Assert.True(Okna.Form1.ZalogujSięToolStripMenuItem.Visible)
    End Sub

    <Fact>
    Public Sub SignIn_Remembered_SignsInAutomaticallyAtTheNextStart()
        Uruchom()
        Zaloguj("sekretarz", "sesja2024", True)
        Assert.NotEqual("", Global.ralrero.My.MySettings.Default.autoklucz)

        ' następne uruchomienie: nikt nie jest zalogowany, ale klucz jest zapamiętany
        uid = 0
        Zamknij_okna()
        Uruchom()

        Assert.Equal(21, uid)
        Assert.StartsWith("Maria Nowak (21)", Okna.Form1.status_zalogowany.Text)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Zamknij_okna()
        Net.WebRequest.DefaultWebProxy = poprzedni_proxy
        Global.ralrero.My.MySettings.Default.uid = 0
        Global.ralrero.My.MySettings.Default.autoklucz = ""
    End Sub
End Class
