Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit
Imports ralrero

''' <summary>
''' Wspólne przygotowanie testów przez okna programu na stand-inie serwera API: program zostaje przy
''' swoim adresie serwera i łączy się przez proxy (jak z http_proxy), stan globalny programu od nowa,
''' logowanie jako sekretarz/sesja2024. Strażnik zamyka komunikat albo okno modalne, którego test nie
''' obsłużył przez 30 s, i test kończy się błędem zamiast zawiesić przebieg; na koniec testu zamknięte
''' są wszystkie okna programu, także ukryte okna dialogowe.
''' </summary>
Public MustInherit Class Wspolne
    Implements IClassFixture(Of SerwerApi), IDisposable

    Private ReadOnly poprzedni_proxy As Net.IWebProxy = Net.WebRequest.DefaultWebProxy
    Private ReadOnly proxy As String
    ' plik SQLite stand-inu serwera (folder fixture'a)
    Private ReadOnly baza As String
    ' folder ralrero.exe
    Protected Shared ReadOnly folder_programu As String = Path.GetDirectoryName(GetType(Form1).Assembly.Location)
    Private ReadOnly straznik As New System.Windows.Forms.Timer With {.Interval = 250}
    Private ReadOnly otwarte_od As New Dictionary(Of Form, Date)
    Private ReadOnly nieobsluzone As New List(Of String)
    ' ostatni folder okna wyboru pliku (~/.mono/mwf_config) wraca po teście: test wybiera pliki z folderów,
    ' które potem usuwa, a okno bez istniejącego ostatniego folderu otwiera się w Desktop://
    Private Shared ReadOnly konfiguracja As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.MWFConfig")
    Private ReadOnly ostatni_folder As Object = konfiguracja.GetMethod("GetValue").Invoke(Nothing, {"FileDialog", "LastFolder"})

    Protected Sub New(serwer As SerwerApi, Optional z_logowaniem As Boolean = True)
        Zamknij_okna()
        proxy = serwer.Proxy
        baza = Path.Combine(serwer.folder, "api.db")
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy(proxy)
        apiurl = Global.ralrero.My.MySettings.Default.api_url
        api_url = apiurl
        uid = 0
        ukod = ""
        aktywna_sesja = 0
        tryb_niewidzacy = False
        Global.ralrero.My.MySettings.Default.uid = 0
        Global.ralrero.My.MySettings.Default.autoklucz = ""
        AddHandler straznik.Tick, AddressOf Pilnuj
        straznik.Start()
        If z_logowaniem Then
            Okna.Form1.Show()
            Application.DoEvents()
            Zaloguj("sekretarz", "sesja2024")
        End If
    End Sub

    Friend Shared ReadOnly Property Okna As Global.ralrero.My.MyProject.MyForms
        Get
            Return Global.ralrero.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>
    ''' Folder programu (My.Application.Info) to folder ralrero.exe, nie programu uruchamiającego testy.
    ''' </summary>
    Protected Shared Sub Info_z_folderu_programu()
        GetType(Microsoft.VisualBasic.ApplicationServices.ApplicationBase).GetField("m_AssemblyInfo", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(
            Global.ralrero.My.MyProject.Application, New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(GetType(Form1).Assembly))
    End Sub

    Protected Shared Sub Zaloguj(login As String, haslo As String, Optional zapamietaj As Boolean = False)
        With Okna.Logowanie
            .UsernameTextBox.Text = login
            .PasswordTextBox.Text = haslo
            .save.Checked = zapamietaj
            .OK.PerformClick()
        End With
    End Sub

    ''' <summary>
    ''' Treść komunikatu (MessageBox pod Mono: MessageBoxForm), Nothing dla innego okna.
    ''' </summary>
    Protected Shared Function Tresc(okno As Form) As String
        Dim tekst As FieldInfo = okno.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(tekst Is Nothing, Nothing, CStr(tekst.GetValue(okno)))
    End Function

    ''' <summary>
    ''' Wykonuje akcja; w tym czasie zegar odpowiada odpowiedz na każdy komunikat (jego tekst, z tytułem
    ''' gdy z_tytulem, trafia do wyniku) i raz wykonuje dla każdego pokazanego okna typu z w_oknach jego
    ''' akcję; okno modalne, które potem zostało otwarte, zamyka. Wyjątki akcji okien trafiają do bledy.
    ''' </summary>
    Protected Shared Function Z_oknami(akcja As Action, Optional w_oknach As Dictionary(Of Type, Action(Of Form)) = Nothing, Optional bledy As List(Of Exception) = Nothing, Optional odpowiedz As DialogResult = DialogResult.Yes, Optional z_tytulem As Boolean = False) As List(Of String)
        Return Z_oknami(akcja, w_oknach, bledy, Function() odpowiedz, z_tytulem)
    End Function

    ''' <summary>
    ''' Wykonuje akcja; kolejne komunikaty dostają po kolei odpowiedzi (ich treści są w wyniku), a gdy
    ''' odpowiedzi zabraknie, komunikat zostaje otwarty. Na koniec test sprawdza, że wszystkie odpowiedzi zostały użyte.
    ''' </summary>
    Protected Shared Function Z_odpowiedziami(akcja As Action, ParamArray odpowiedzi() As DialogResult) As List(Of String)
        Dim kolejka As New Queue(Of DialogResult)(odpowiedzi)
        Dim komunikaty As List(Of String) = Z_oknami(akcja, Nothing, Nothing, Function() If(kolejka.Count > 0, kolejka.Dequeue(), CType(Nothing, DialogResult?)), False)
        Assert.Empty(kolejka)
        Return komunikaty
    End Function

    ' odpowiedz: odpowiedź na kolejny komunikat, Nothing - komunikat zostaje otwarty.
    Private Shared Function Z_oknami(akcja As Action, w_oknach As Dictionary(Of Type, Action(Of Form)), bledy As List(Of Exception), odpowiedz As Func(Of DialogResult?), z_tytulem As Boolean) As List(Of String)
        Dim komunikaty As New List(Of String)
        Dim obsluzone As New HashSet(Of Type)
        Using zegar As New System.Windows.Forms.Timer With {.Interval = 100}
            AddHandler zegar.Tick,
                Sub()
                    For Each okno As Form In Application.OpenForms.Cast(Of Form)().ToList()
                        If okno.GetType().Name = "MessageBoxForm" AndAlso okno.Visible Then
                            Dim wynik As DialogResult? = odpowiedz()
                            If wynik Is Nothing Then Continue For
                            komunikaty.Add(If(z_tytulem, okno.Text & ": ", "") & Tresc(okno))
                            okno.DialogResult = wynik.Value
                        ElseIf w_oknach IsNot Nothing AndAlso w_oknach.ContainsKey(okno.GetType()) AndAlso okno.Visible AndAlso obsluzone.Add(okno.GetType()) Then
                            ' poza obsługą zegara, który nie tyka, dopóki ona trwa (komunikaty otwarte przez akcję)
                            Dim w_oknie As Form = okno
                            w_oknie.BeginInvoke(New MethodInvoker(
                                Sub()
                                    Try
                                        w_oknach(w_oknie.GetType())(w_oknie)
                                    Catch ex As Exception
                                        bledy?.Add(ex)
                                    End Try
                                    If w_oknie.Visible AndAlso w_oknie.Modal Then w_oknie.Close()
                                End Sub))
                        End If
                    Next
                End Sub
            zegar.Start()
            akcja()
        End Using
        Return komunikaty
    End Function

    ''' <summary>
    ''' Okno wyboru pliku (pod Mono CommonDialog+DialogForm) okna dialog otwarte w folderze pliku: gdy
    ''' wątek, który czyta listę plików folderu, skończy (po zamknięciu okna kończyłby się wyjątkiem,
    ''' który przerywa cały przebieg testów), wpisuje plik i klika Otwórz.
    ''' </summary>
    Protected Shared Function Wybor_pliku(dialog As FileDialog, plik As String) As Dictionary(Of Type, Action(Of Form))
        ' nie ostatni folder okna (~/.mono/mwf_config, np. /tmp z tysiącami plików)
        dialog.InitialDirectory = Path.GetDirectoryName(plik)
        Return New Dictionary(Of Type, Action(Of Form)) From {{GetType(CommonDialog).GetNestedType("DialogForm", BindingFlags.NonPublic), Sub(o) Wybierz_plik(dialog, plik)}}
    End Function

    Private Shared Sub Wybierz_plik(dialog As FileDialog, plik As String)
        Dim vfs As Object = Pole(Pole(dialog, "mwfFileView", GetType(FileDialog)), "vfs")
        Dim koniec As Date = Now.AddSeconds(30)
        Do While If(CType(Pole(vfs, "worker"), Thread)?.IsAlive, False) AndAlso Now < koniec
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Application.DoEvents()
        CType(Pole(dialog, "fileNameComboBox", GetType(FileDialog)), ComboBox).Text = plik
        CType(Pole(dialog, "openSaveButton", GetType(FileDialog)), Button).PerformClick()
    End Sub

    Private Shared Function Pole(obiekt As Object, nazwa As String, Optional typ As Type = Nothing) As Object
        Return If(typ, obiekt.GetType()).GetField(nazwa, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(obiekt)
    End Function

    ''' <summary>
    ''' Adres, który akcja otworzyła w przeglądarce systemowej (xdg-open zastąpiony skryptem, który
    ''' zapisuje adres).
    ''' </summary>
    Friend Shared Function W_przegladarce(akcja As Action) As String
        Dim bin As String = Path.Combine(Path.GetTempPath(), "ralrero-xdg-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(bin)
        Dim log As String = Path.Combine(bin, "adresy")
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> '" & log & "'" & vbLf)
        Diagnostics.Process.Start("chmod", "+x " & Path.Combine(bin, "xdg-open")).WaitForExit()
        Dim sciezka As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", bin & ":" & sciezka)
        Try
            akcja()
            For i As Integer = 1 To 50
                If File.Exists(log) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Return File.ReadAllText(log).Trim()
        Finally
            Environment.SetEnvironmentVariable("PATH", sciezka)
            Directory.Delete(bin, True)
        End Try
    End Function

    ''' <summary>
    ''' Adres (plik PDF), który akcja otworzyła w przeglądarce systemowej, z wkhtmltopdf.exe (stand-in) w
    ''' folderze programu (Application.StartupPath), którym w testach jest folder programu uruchamiającego
    ''' testy: kopia stand-inu stojącego obok ralrero.exe. wkhtmltopdf sięga do serwera przez http_proxy,
    ''' jak program uruchomiony z README.
    ''' </summary>
    Protected Function Pdf_w_przegladarce(akcja As Action) As String
        Dim wkhtmltopdf As String = Path.Combine(Application.StartupPath, "wkhtmltopdf.exe")
        Dim kopia As Boolean = Not File.Exists(wkhtmltopdf)
        If kopia Then File.Copy(Path.Combine(folder_programu, "wkhtmltopdf.exe"), wkhtmltopdf)
        Dim poprzedni_http_proxy As String = Environment.GetEnvironmentVariable("http_proxy")
        Environment.SetEnvironmentVariable("http_proxy", proxy)
        Try
            Return W_przegladarce(akcja)
        Finally
            Environment.SetEnvironmentVariable("http_proxy", poprzedni_http_proxy)
            If kopia Then File.Delete(wkhtmltopdf)
        End Try
    End Function

    ' Wynik poleceń sqlite3 na danych stand-inu serwera: wiersze, kolumny rozdzielone "|".
    Protected Function Z_bazy(ParamArray polecenia() As String) As String
        Dim info As New Diagnostics.ProcessStartInfo("sqlite3", """" & baza & """ " & String.Join(" ", polecenia.Select(Function(p) """" & p & """"))) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Diagnostics.Process = Diagnostics.Process.Start(info)
            Dim wynik As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return wynik.Trim()
        End Using
    End Function

    Friend Shared Function Pobierz(adres As String) As String
        Using wc As New Net.WebClient With {.Encoding = Text.Encoding.UTF8}
            Return wc.DownloadString(adres)
        End Using
    End Function

    ' Strażnik: komunikat albo okno modalne otwarte dłużej niż 30 s zamyka i zapamiętuje.
    Private Sub Pilnuj(sender As Object, e As EventArgs)
        For Each okno As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not okno.Visible OrElse Not okno.Modal Then
                otwarte_od.Remove(okno)
            ElseIf Not otwarte_od.ContainsKey(okno) Then
                otwarte_od(okno) = Now
            ElseIf (Now - otwarte_od(okno)).TotalSeconds > 30 Then
                nieobsluzone.Add(okno.Text & ": " & Tresc(okno))
                otwarte_od.Remove(okno)
                okno.DialogResult = DialogResult.Cancel
            End If
        Next
    End Sub

    ' Zamyka okna programu: najpierw okna dialogowe, także ukryte (ich właścicielem jest okno, które je
    ' otworzyło), na końcu główne okno; potem okna spoza My.Forms (np. rozmowy komunikatora).
    Friend Shared Sub Zamknij_okna()
        Dim moje As Object = Okna
        For Each m As FieldInfo In moje.GetType().GetFields().Where(Function(p) p.Name.StartsWith("m_")).OrderBy(Function(p) p.Name = "m_Form1")
            If m.GetValue(moje) IsNot Nothing Then moje.GetType().GetProperty(m.Name.Substring(2)).SetValue(moje, Nothing)
        Next
        For Each okno As Form In Application.OpenForms.Cast(Of Form)().ToList()
            okno.Dispose()
        Next
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Zamknij_okna()
        straznik.Dispose()
        If ostatni_folder Is Nothing Then
            konfiguracja.GetMethod("RemoveClassValue").Invoke(Nothing, {"FileDialog", "LastFolder"})
        Else
            konfiguracja.GetMethod("SetValue").Invoke(Nothing, {"FileDialog", "LastFolder", ostatni_folder})
        End If
        Net.WebRequest.DefaultWebProxy = poprzedni_proxy
        Global.ralrero.My.MySettings.Default.uid = 0
        Global.ralrero.My.MySettings.Default.autoklucz = ""
        If nieobsluzone.Count > 0 Then Throw New Xunit.Sdk.XunitException("Okno, którego test nie obsłużył: " & String.Join("; ", nieobsluzone))
    End Sub
End Class
