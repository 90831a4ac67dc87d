Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports ralrero

''' <summary>
''' Zadania samego okna głównego (Form1) na stand-inie serwera API z danymi startowymi:
''' sekretarz/sesja2024 ma wszystkie uprawnienia, konto nowy/nowy2024 nie jest jeszcze zweryfikowane.
''' </summary>
<Collection("globalne")>
Public Class GlowneTests
    Implements IClassFixture(Of SerwerApi), IDisposable

    Private ReadOnly serwer As SerwerApi
    Private ReadOnly poprzedni_proxy As Net.IWebProxy = Net.WebRequest.DefaultWebProxy
    Private ReadOnly komunikaty As New List(Of String)
    Private ReadOnly folder As String = Path.GetDirectoryName(GetType(Form1).Assembly.Location)

    Public Sub New(serwer As SerwerApi)
        Me.serwer = serwer
        ' folder programu (My.Application.Info) to folder ralrero.exe, nie programu uruchamiającego testy
        GetType(Microsoft.VisualBasic.ApplicationServices.ApplicationBase).GetField("m_AssemblyInfo", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(
            Global.ralrero.My.MyProject.Application, New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(GetType(Form1).Assembly))
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy(serwer.Proxy)
        apiurl = Global.ralrero.My.MySettings.Default.api_url
        api_url = apiurl
        tryb_niewidzacy = False
        Global.ralrero.My.MySettings.Default.uid = 0
        Global.ralrero.My.MySettings.Default.autoklucz = ""
        uid = 0
        Okna.Form1.Show()
    End Sub

    Private Shared ReadOnly Property Okna As Global.ralrero.My.MyProject.MyForms
        Get
            Return Global.ralrero.My.MyProject.Forms
        End Get
    End Property

    Private Shared ReadOnly Property f As Form1
        Get
            Return Okna.Form1
        End Get
    End Property

    Private Shared Sub Zaloguj(login As String, haslo As String, Optional zapamietaj As Boolean = False)
        With Okna.Logowanie
            .UsernameTextBox.Text = login
            .PasswordTextBox.Text = haslo
            .save.Checked = zapamietaj
            .OK.PerformClick()
        End With
    End Sub

    ''' <summary>
    ''' Wykonuje akcję; komunikat (MessageBox) trafia do listy komunikaty i dostaje odpowiedź, a inne
    ''' okno modalne - obsługę (ta musi je zamknąć).
    ''' </summary>
    Private Sub Wykonaj(akcja As Action, Optional odpowiedz As DialogResult = DialogResult.OK, Optional obsluga As Action(Of Form) = Nothing)
        Dim obsluzone As New HashSet(Of Form)
        Using zegar As New Timer With {.Interval = 100}
            AddHandler zegar.Tick,
                Sub()
                    For Each okno As Form In Application.OpenForms.Cast(Of Form)().ToList()
                        If okno.GetType().Name = "MessageBoxForm" AndAlso obsluzone.Add(okno) Then
                            komunikaty.Add(CStr(okno.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(okno)))
                            okno.DialogResult = odpowiedz
                        ElseIf okno.Modal AndAlso obsluga IsNot Nothing AndAlso obsluzone.Add(okno) Then
                            okno.BeginInvoke(New MethodInvoker(Sub() obsluga(okno)))
                        End If
                    Next
                End Sub
            zegar.Start()
            akcja()
        End Using
    End Sub

    Private Shared Sub Ustaw(okno As konfigurator, nazwa As String, wartosc As String)
        okno.lista.Rows.Cast(Of DataGridViewRow)().Single(Function(w) CStr(w.Cells(0).Value) = nazwa).Cells(1).Value = wartosc
    End Sub

    <Fact>
    Public Sub Start_OtwieraStroneStartowa()
        Zaloguj("sekretarz", "sesja2024")
        aktywna_sesja = 101
        f.StartToolStripMenuItem.PerformClick()

        ' strona wczytuje się w przeglądarce programu (tu bez silnika)
        Assert.Equal(0, aktywna_sesja)
    End Sub

    <Fact>
    Public Sub WylaczAutologowanie_NastepnyStartPytaOHaslo()
        Zaloguj("sekretarz", "sesja2024", True)
        Assert.NotEqual("", Global.ralrero.My.MySettings.Default.autoklucz)

        f.WyłączAutologowanieToolStripMenuItem.PerformClick()

        Assert.Equal(0, Global.ralrero.My.MySettings.Default.uid)
        Assert.Equal("", Global.ralrero.My.MySettings.Default.autoklucz)
    End Sub

    <Fact>
    Public Sub Intro_NiezweryfikowaneKonto_PoZalogowaniuWidziOknoPowitalne()
        Zaloguj("nowy", "nowy2024")

        Assert.Equal(29, uid)
        Assert.True(Okna.intro.Visible)
    End Sub

    <Fact>
    Public Sub Konfigurator_ZapisujeUstawienia()
        Dim pulpit As String = Global.ralrero.My.MySettings.Default.api_tablet
        Try
            Wykonaj(Sub() f.KonfiguratorToolStripMenuItem.PerformClick(), obsluga:=
                Sub(okno)
                    Ustaw(CType(okno, konfigurator), "api_tablet", "http://127.0.0.1/pulpit")
                    Ustaw(CType(okno, konfigurator), "naglowek_czcionka", "16")
                    CType(okno, konfigurator).OK_Button.PerformClick()
                End Sub)

            Assert.Empty(komunikaty)
            Assert.Equal("http://127.0.0.1/pulpit", Global.ralrero.My.MySettings.Default.api_tablet)
            Assert.Equal(16, Global.ralrero.My.MySettings.Default.naglowek_czcionka)
        Finally
            Global.ralrero.My.MySettings.Default.api_tablet = pulpit
            Global.ralrero.My.MySettings.Default.naglowek_czcionka = 14
            Global.ralrero.My.MySettings.Default.Save()
        End Try
    End Sub

    <Fact>
    Public Sub Konfigurator_ZlaLiczba_NieZapisujeNiczego_IOknoZostaje()
        Dim pulpit As String = Global.ralrero.My.MySettings.Default.api_tablet
        Dim otwarte As Boolean
        Wykonaj(Sub() f.KonfiguratorToolStripMenuItem.PerformClick(), obsluga:=
            Sub(okno)
                Dim k As konfigurator = CType(okno, konfigurator)
                Ustaw(k, "api_tablet", "http://127.0.0.1/pulpit")
                Ustaw(k, "zaproszenia_czcionka", "duża")
                k.OK_Button.PerformClick()
                otwarte = k.Visible
                k.Cancel_Button.PerformClick()
            End Sub)

        Assert.Equal({"Nieprawidłowa wartość ustawienia zaproszenia_czcionka: duża"}, komunikaty)
        Assert.True(otwarte)
        Assert.Equal(pulpit, Global.ralrero.My.MySettings.Default.api_tablet)
    End Sub

    <Fact>
    Public Sub UruchomPulpit_OtwieraPulpitWPrzegladarce()
        Dim adres As String = PosiedzeniaTests.W_przegladarce(Sub() f.UruchomPulpitToolStripMenuItem.PerformClick())

        Assert.Equal("http://tablet.sessionhost.example", adres)
    End Sub

    <Fact>
    Public Sub Pomoc_OtwieraStroneProgramu()
        Dim adres As String = PosiedzeniaTests.W_przegladarce(Sub() f.PomocToolStripMenuItem.PerformClick())

        Assert.Equal("http://portal.example", adres)
    End Sub

    <Fact>
    Public Sub OProgramie_PokazujeNazweIWersje()
        Wykonaj(Sub() f.OProgramieToolStripMenuItem1.PerformClick())

        Assert.Equal({"ralreRo " & wersja_aplikacji & vbCr & "http://portal.example"}, komunikaty)
    End Sub

    <Fact>
    Public Sub TrybDlaNiedowidzacych_WlaczaTrybOdRazu()
        Try
            f.TrybDlaNiedowidzącychToolStripMenuItem.PerformClick()

            Assert.True(tryb_niewidzacy)
            Assert.True(f.TrybDlaNiedowidzącychToolStripMenuItem.Checked)
        Finally
            Global.ralrero.My.MySettings.Default.tryb_niewidzacy = False
            tryb_niewidzacy = False
        End Try
    End Sub

    <Fact>
    Public Sub Wersja_UruchamiaAktualizacje_IZamykaProgramBezPytania()
        Dim okno As Form1 = f
        Wykonaj(Sub() okno.wersja.PerformClick())

        Dim pid As Integer = 0
        For i As Integer = 1 To 50
            For Each proc As String In Directory.GetDirectories("/proc")
                Dim polecenie As String = ""
                Try
                    polecenie = File.ReadAllText(Path.Combine(proc, "cmdline"))
                Catch ex As IOException
                Catch ex As UnauthorizedAccessException
                End Try
                If polecenie.Contains(folder) AndAlso polecenie.Contains("WindowsApplication1.exe") Then pid = CInt(Path.GetFileName(proc))
            Next
            If pid <> 0 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.NotEqual(0, pid)
        Diagnostics.Process.GetProcessById(pid).Kill()
        Assert.Empty(komunikaty)
        Assert.True(okno.IsDisposed)
    End Sub

    <Fact>
    Public Sub Zamykanie_PytaOPotwierdzenie_NieZostawiaOkno()
        Wykonaj(Sub() f.Close(), DialogResult.No)

        Assert.Equal({"Czy na pewno chcesz zamknąć program?"}, komunikaty)
        Assert.True(f.Visible)
    End Sub

    <Fact>
    Public Sub ZasobnikZamknijProgram_PoPotwierdzeniuZamyka()
        Dim okno As Form1 = f
        Wykonaj(Sub() okno.ZamknijProgramToolStripMenuItem.PerformClick(), DialogResult.Yes)

        Assert.Equal({"Czy na pewno chcesz zamknąć program?"}, komunikaty)
        Assert.True(okno.IsDisposed)
    End Sub

    <Fact>
    Public Sub PingPong_BezSerwera_PokazujeBrakPolaczenia()
        ' serwer pośredniczący pod portem, na którym nikt nie słucha
        Dim wolny As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        wolny.Start()
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & CType(wolny.LocalEndpoint, Net.IPEndPoint).Port)
        wolny.Stop()
        f.PingPong.Interval = 100
        For i As Integer = 1 To 50
            Application.DoEvents()
            If f.spolaczenie.Text <> "" Then Exit For
            Threading.Thread.Sleep(100)
        Next

        Assert.Equal("Brak połączenia z internetem", f.spolaczenie.Text)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        f.zamykanie_bez_potwierdzenia = True
        Okna.konfigurator = Nothing
        Okna.intro = Nothing
        Okna.Form1 = Nothing
        Okna.Logowanie = Nothing
        Okna.kontakty = Nothing
        Net.WebRequest.DefaultWebProxy = poprzedni_proxy
        Global.ralrero.My.MySettings.Default.uid = 0
        Global.ralrero.My.MySettings.Default.autoklucz = ""
    End Sub
End Class
