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
    Inherits Wspolne

    ''' <summary>
    ''' The base constructor gets False as its second argument, while KontaktyTests passes only the
    ''' server. Program info is then loaded from the program folder and the main window is shown, so
    ''' every test here starts with Form1 visible.
    ''' </summary>
    Public Sub New(serwer As SerwerApi)
        MyBase.New(serwer, False)
        Info_z_folderu_programu()
        Okna.Form1.Show()
    End Sub

    ''' <summary>
    ''' Shorthand for the main window held by Okna. Tests that close the window first copy it into a
    ''' local, because they check IsDisposed on that same instance afterwards.
    ''' </summary>
    Private Shared ReadOnly Property f As Form1
        Get
            Return Okna.Form1
        End Get
    End Property

    ' Obsługa okna konfiguratora dla Z_oknami.
    Private Shared Function W_konfiguratorze(obsluga As Action(Of konfigurator)) As Dictionary(Of Type, Action(Of Form))
        ' Builds the map Z_oknami takes, keyed by form type. The single entry casts the opened
        ' window back to konfigurator before handing it to the test's action.
        Return New Dictionary(Of Type, Action(Of Form)) From {{GetType(konfigurator), Sub(okno) obsluga(CType(okno, konfigurator))}}
    End Function

    Private Shared Sub Ustaw(okno As konfigurator, nazwa As String, wartosc As String)
        ' Finds the settings grid row whose first cell equals the setting name and writes the
        ' value into its second cell. Single throws if the name is missing or appears twice, so a
        ' renamed setting fails here and is not skipped.
        okno.lista.Rows.Cast(Of DataGridViewRow)().Single(Function(w) CStr(w.Cells(0).Value) = nazwa).Cells(1).Value = wartosc
    End Sub

    <Fact>
    Public Sub Start_OtwieraStroneStartowa()
        Zaloguj("sekretarz", "sesja2024")
        ' An active session is set first, so the assertion can see that Start reset it to 0.
        aktywna_sesja = 101
        f.StartToolStripMenuItem.PerformClick()

        ' strona wczytuje się w przeglądarce programu (tu bez silnika)
        Assert.Equal(0, aktywna_sesja)
    End Sub

    <Fact>
    Public Sub WylaczAutologowanie_NastepnyStartPytaOHaslo()
        Zaloguj("sekretarz", "sesja2024", True)
        ' Logging in with the third argument True must leave a non-empty autoklucz, which gives
        ' the menu item something to clear.
        Assert.NotEqual("", Global.ralrero.My.MySettings.Default.autoklucz)

        f.WyłączAutologowanieToolStripMenuItem.PerformClick()

        Assert.Equal(0, Global.ralrero.My.MySettings.Default.uid)
        Assert.Equal("", Global.ralrero.My.MySettings.Default.autoklucz)
    End Sub

    <Fact>
    Public Sub Intro_NiezweryfikowaneKonto_PoZalogowaniuWidziOknoPowitalne()
        Zaloguj("nowy", "nowy2024")

        ' Login must already have set the shared uid to this account's id before the intro window
        ' is checked.
        Assert.Equal(29, uid)
        Assert.True(Okna.intro.Visible)
    End Sub

    <Fact>
    Public Sub Konfigurator_ZapisujeUstawienia()
        ' api_tablet is remembered so that Finally can restore it. naglowek_czcionka is instead
        ' reset to a fixed 14, and both are saved, so later tests start from the same settings
        ' whatever happens here.
        Dim pulpit As String = Global.ralrero.My.MySettings.Default.api_tablet
        Try
            Dim komunikaty As List(Of String) = Z_oknami(Sub() f.KonfiguratorToolStripMenuItem.PerformClick(), W_konfiguratorze(
                Sub(k)
                    Ustaw(k, "api_tablet", "http://127.0.0.1/pulpit")
                    Ustaw(k, "naglowek_czcionka", "16")
                    k.OK_Button.PerformClick()
                End Sub))

            ' An empty message list means both values were accepted. The text "16" is read back as
            ' the number 16.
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
        Dim komunikaty As List(Of String) = Z_oknami(Sub() f.KonfiguratorToolStripMenuItem.PerformClick(), W_konfiguratorze(
            Sub(k)
                Ustaw(k, "api_tablet", "http://127.0.0.1/pulpit")
                Ustaw(k, "zaproszenia_czcionka", "duża")
                k.OK_Button.PerformClick()
                ' Visibility is read right after OK and before Cancel closes the window, to prove
                ' that a rejected value keeps the dialog open.
                otwarte = k.Visible
                k.Cancel_Button.PerformClick()
            End Sub))

        ' Only the bad value produces a message. The api_tablet check shows the valid value
        ' entered with it was not saved either.
        Assert.Equal({"Nieprawidłowa wartość ustawienia zaproszenia_czcionka: duża"}, komunikaty)
        Assert.True(otwarte)
        Assert.Equal(pulpit, Global.ralrero.My.MySettings.Default.api_tablet)
    End Sub

    <Fact>
    Public Sub UruchomPulpit_OtwieraPulpitWPrzegladarce()
        Dim adres As String = W_przegladarce(Sub() f.UruchomPulpitToolStripMenuItem.PerformClick())

        Assert.Equal("http://tablet.sessionhost.example", adres)
    End Sub

    <Fact>
    Public Sub Pomoc_OtwieraStroneProgramu()
        Dim adres As String = W_przegladarce(Sub() f.PomocToolStripMenuItem.PerformClick())

        Assert.Equal("http://portal.example", adres)
    End Sub

    <Fact>
    Public Sub OProgramie_PokazujeNazweIWersje()
        ' The About box is answered with OK. Its one message joins the program name and
        ' wersja_aplikacji with a carriage return.
        Dim komunikaty As List(Of String) = Z_oknami(Sub() f.OProgramieToolStripMenuItem1.PerformClick(), odpowiedz:=DialogResult.OK)

        Assert.Equal({"ralreRo " & wersja_aplikacji & vbCr & "http://portal.example"}, komunikaty)
    End Sub

    <Fact>
    Public Sub TrybDlaNiedowidzacych_WlaczaTrybOdRazu()
        Try
            ' Finally resets both the saved setting and the shared tryb_niewidzacy flag, so later
            ' tests do not start in this mode.
            f.TrybDlaNiedowidzącychToolStripMenuItem.PerformClick()

            Assert.True(tryb_niewidzacy)
            Assert.True(f.TrybDlaNiedowidzącychToolStripMenuItem.Checked)
        Finally
            Global.ralrero.My.MySettings.Default.tryb_niewidzacy = False
            tryb_niewidzacy = False
        End Try
    End Sub

    <Fact>
    Public Sub Wersja_UruchamiaAktualizacjeZFolderuProgramu_IZamykaProgramBezPytania()
        ' Captured before the click because this window ends up disposed.
        Dim okno As Form1 = f
        Dim komunikaty As List(Of String) = Z_oknami(Sub() okno.wersja.PerformClick(), odpowiedz:=DialogResult.OK)

        Dim pid As Integer = 0
        ' Polls /proc up to 50 times, 100 ms apart, for a process whose command line contains the
        ' updater path in the program folder. A process that exits or cannot be read throws
        ' IOException or UnauthorizedAccessException, which is ignored and leaves polecenie empty.
        ' The first match gives the pid.
        For i As Integer = 1 To 50
            For Each proc As String In Directory.GetDirectories("/proc")
                Dim polecenie As String = ""
                Try
                    polecenie = File.ReadAllText(Path.Combine(proc, "cmdline"))
                Catch ex As IOException
                Catch ex As UnauthorizedAccessException
                End Try
                ' ścieżka, która istnieje (nie folder & "\WindowsApplication1.exe")
                If polecenie.Contains(Path.Combine(folder_programu, "WindowsApplication1.exe")) Then pid = CInt(Path.GetFileName(proc))
            Next
            If pid <> 0 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.NotEqual(0, pid)
        ' The found process is killed so it does not outlive the test.
        Diagnostics.Process.GetProcessById(pid).Kill()
        Assert.Empty(komunikaty)
        ' No messages and a disposed window show that the program closed without asking.
        Assert.True(okno.IsDisposed)
    End Sub

    <Fact>
    Public Sub Zamykanie_PytaOPotwierdzenie_NieZostawiaOkno()
        ' Answering No to the close confirmation must cancel the close, so the window stays
        ' visible.
        Dim komunikaty As List(Of String) = Z_oknami(Sub() f.Close(), odpowiedz:=DialogResult.No)

        Assert.Equal({"Czy na pewno chcesz zamknąć program?"}, komunikaty)
        Assert.True(f.Visible)
    End Sub

    <Fact>
    Public Sub ZasobnikZamknijProgram_PoPotwierdzeniuZamyka()
        Dim okno As Form1 = f
        Dim komunikaty As List(Of String) = Z_oknami(Sub() okno.ZamknijProgramToolStripMenuItem.PerformClick(), odpowiedz:=DialogResult.Yes)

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
        ' The PingPong timer interval is cut to 100 ms. The loop pumps messages up to 50 times
        ' until spolaczenie gets any text.
        f.PingPong.Interval = 100
        For i As Integer = 1 To 50
            Application.DoEvents()
            If f.spolaczenie.Text <> "" Then Exit For
            Threading.Thread.Sleep(100)
        Next

        Assert.Equal("Brak połączenia z internetem", f.spolaczenie.Text)
    End Sub
End Class
