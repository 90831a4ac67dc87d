Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports ralrero

''' <summary>
''' Korespondencja: SMS, fax i jego archiwum, e-mail (przez serwer SMTP i przez serwer API),
''' komunikaty z powiadomieniem SMS, zaproszenia, etykiety w PDF (wkhtmltopdf) i komunikator, przez
''' okna programu po zalogowaniu jako sekretarz, na stand-inach serwera API i serwera SMTP.
''' </summary>
<Collection("globalne")>
Public Class WiadomosciTests
    Inherits Wspolne
    Implements IClassFixture(Of SerwerSmtp)

    ''' <summary>
    ''' The SMTP server is shared by the whole class through IClassFixture. Its received messages
    ''' may therefore include ones from earlier tests.
    ''' </summary>
    Private ReadOnly smtp As SerwerSmtp
    ' treści komunikatów (MessageBox)
    Private ReadOnly komunikaty As New List(Of String)

    Public Sub New(serwer As SerwerApi, smtp As SerwerSmtp)
        MyBase.New(serwer)
        Me.smtp = smtp
    End Sub

    ' Dane startowe nie mają kupionych kredytów: test sam ustawia radzie stan konta w bazie stand-inu,
    ' a kliknięcie stanu konta na pasku stanu odświeża go w programie.
    Private Sub Kredyty_rady(ile As Integer)
        ' The first statement binds :ile in the SQLite shell, so the number reaches the UPDATE as
        ' a parameter. Only the council with rid 1 is changed.
        Z_bazy(".param set :ile " & ile, "UPDATE councils SET credits = :ile WHERE rid = 1")
        ' Clicking the credits label on the status bar makes the program fetch the new balance.
        Okna.Form1.kredyty2.PerformClick()
    End Sub

    ' Otwiera okno kontaktów (menu Korespondencja) i zaznacza w nim podane kontakty (w ich pierwszej grupie).
    Private Shared Function Zaznacz(ParamArray lidy() As Integer) As kontakty
        Okna.Form1.ZarzadzanieKontaktamiV2ToolStripMenuItem.PerformClick()
        ' Lets the contacts window finish loading its list before items are selected.
        Application.DoEvents()
        Dim k As kontakty = Okna.kontakty
        Dim zaznaczone As New List(Of Integer)
        For Each pozycja As ListViewItem In k.grupa_lista.Items
            ' Selects a row only the first time its contact id appears. Example: if contact 31 is
            ' listed in two groups, Zaznacz(31, 32) selects only its first row, so each contact is
            ' chosen once.
            pozycja.Selected = lidy.Contains(CInt(pozycja.Tag)) AndAlso Not zaznaczone.Contains(CInt(pozycja.Tag))
            If pozycja.Selected Then zaznaczone.Add(CInt(pozycja.Tag))
        Next
        Return k
    End Function

    ' Wykonuje akcję; komunikaty, które otworzy, dostają po kolei odpowiedzi.
    Private Sub Wykonaj(akcja As Action, ParamArray odpowiedz() As DialogResult)
        ' Answers are given to the message boxes in order. Texts accumulate in komunikaty for the
        ' whole test, so later checks use Last().
        komunikaty.AddRange(Z_odpowiedziami(akcja, odpowiedz))
    End Sub

    Private Shared Function Kredyty() As Integer
        Return CInt(getURL("/pobierz_kredyty.asp", ""))
    End Function

    <Fact>
    Public Sub Sms_BezKredytowOdmowa_PoDoladowaniuPobieraKredytyIJestWArchiwum()
        Zaznacz(31, 32)
        Okna.Form1.menu_wyslij_sms.PerformClick()
        Dim okno As fsms = Okna.fsms
        ' Both selected contacts became SMS recipients.
        Assert.Equal(2, okno.email_lv.Items.Count)
        okno.tresc.Text = "Sesja w czwartek o 10:00"
        ' koszt 2, na koncie 1
        Kredyty_rady(1)
        Wykonaj(Sub() okno.Button2.PerformClick(), DialogResult.OK)
        ' With too few credits the only message asks to top up, and the balance on the server is
        ' unchanged.
        Assert.EndsWith("Doładuj konto, by wysłać wiadomość.", Assert.Single(komunikaty))
        Assert.Equal(1, Kredyty())

        Kredyty_rady(10)
        Dim przed As Integer = Kredyty()
        ' Yes confirms the send and OK closes the success message.
        Wykonaj(Sub() okno.Button2.PerformClick(), DialogResult.Yes, DialogResult.OK)

        Assert.Equal("Wiadomość została wysłana pomyślnie", komunikaty.Last())
        ' 2 adresatów x 1 SMS x cena 1
        Assert.Equal(przed - 2, Kredyty())
        Assert.Equal(CStr(przed - 2), Okna.Form1.kredyty2.Text)
        Assert.Contains("<td>Maria Nowak, Piotr Wiśniewski</td><td></td><td>Sesja w czwartek o 10:00</td>", getURL("/v7/archiwum_sms.asp", ""))
    End Sub

    <Fact>
    Public Sub Sms_AdresatBezTelefonu_NieJestWysylany()
        ' Contact 61 has no phone number, so the window has no valid recipient.
        Zaznacz(61)
        Dim przed As Integer = Kredyty()
        Okna.Form1.menu_wyslij_sms.PerformClick()
        Okna.fsms.tresc.Text = "Test"

        Wykonaj(Sub() Okna.fsms.Button2.PerformClick(), DialogResult.OK)

        Assert.Equal("Nie wybrano adresatów lub nie mają oni przypisanych numerów telefonów.", Assert.Single(komunikaty))
        ' Nothing is charged when the send is refused.
        Assert.Equal(przed, Kredyty())
    End Sub

    <Fact>
    Public Sub Fax_PlikPdfDoKontaktuZFaksem_JestWArchiwum()
        ' we własnym folderze: okno wyboru pliku czyta cały folder
        Dim folder As String = Path.Combine(Path.GetTempPath(), "ralrero-fax-" & Guid.NewGuid().ToString("N"))
        ' A minimal text file with two objects of /Type /Page. The fax window reads 2 pages from
        ' it, as asserted below.
        Dim pdf As String = Path.Combine(Directory.CreateDirectory(folder).FullName, "pismo.pdf")
        File.WriteAllText(pdf, "%PDF-1.4" & vbLf & "1 0 obj << /Type /Page >> endobj" & vbLf & "2 0 obj << /Type /Page >> endobj" & vbLf & "%%EOF")
        Try
            Kredyty_rady(10)
            Dim przed As Integer = Kredyty()
            Zaznacz(61).bfax.PerformClick()
            Dim okno As efax = Okna.efax
            okno.tytul.Text = "Zawiadomienie"
            Z_oknami(Sub() okno.Button2.PerformClick(), Wybor_pliku(okno.OpenFileDialog1, pdf))
            ' The page count drives the price, so it is checked before sending.
            Assert.Equal("2", okno.liczba_stron.Text)

            Wykonaj(Sub() okno.wyslij.PerformClick(), DialogResult.Yes, DialogResult.OK)

            Assert.Equal("Fax został wysłany pomyślnie.", komunikaty.Last())
            ' 1 adresat x 2 strony x cena 2
            Assert.Equal(przed - 4, Kredyty())
            Okna.kontakty.barchiwum_fax.PerformClick()
            Dim wiersz As DataGridViewRow = Okna.archiwum_fax.DataGridView1.Rows(0)
            ' Columns 2 to 6 of the newest archive row hold the title, pages, cost, sender and
            ' recipient.
            Assert.Equal({"Zawiadomienie", "2", "4", "Maria Nowak", "Kancelaria Prawna"}, {2, 3, 4, 5, 6}.Select(Function(i) CStr(wiersz.Cells(i).Value)).ToArray())
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub Email_ZOknaKontaktow_WysylaPrzezSerwerSmtp()
        Global.ralrero.My.MySettings.Default.smtp_server = "127.0.0.1"
        ' Points the program at the local SMTP server on the port that SerwerSmtp picked.
        Global.ralrero.My.MySettings.Default.smtp_port = CStr(smtp.Port)
        Zaznacz(31, 32).bemail.PerformClick()
        Dim okno As email = Okna.email
        Assert.Equal("Maria Nowak, Piotr Wiśniewski", okno.adresat.Text)
        okno.tytul.Text = "Materiały na sesję"
        okno.rtb.Text = "W załączeniu porządek obrad."

        Wykonaj(Sub() okno.Button1.PerformClick(), DialogResult.Yes, DialogResult.OK)

        Assert.Equal("Wiadomość została wysłana pomyślnie", komunikaty.Last())
        Dim maile() As String = smtp.Wiadomosci()
        ' One message file is stored per recipient.
        Assert.Equal(2, maile.Length)
        Assert.Contains("X-Auth-User: aplikacja", maile(0))
        Assert.Contains("X-Mail-From: aplikacja@sessionhost.example", maile(0))
        ' The third line of each stored message carries X-Rcpt-To. The addresses are sorted, so
        ' the order of delivery does not matter.
        Assert.Equal({"maria.nowak@przyklad.pl", "piotr.wisniewski@przyklad.pl"}, maile.Select(Function(m) m.Split({vbCrLf}, StringSplitOptions.None)(2).Substring("X-Rcpt-To: ".Length)).OrderBy(Function(a) a).ToArray())
    End Sub

    <Fact>
    Public Sub EmailNew_ZMenu_ZapisanyWArchiwumEmail()
        Zaznacz(33)
        Kredyty_rady(10)
        Dim przed As Integer = Kredyty()
        Okna.Form1.menu_wyslij_email.PerformClick()
        Dim okno As email_new = Okna.email_new
        okno.tytul.Text = "Posiedzenie komisji"
        okno.tresc.Text = "Zapraszam na posiedzenie."

        Wykonaj(Sub() okno.wyslij.PerformClick(), DialogResult.Yes, DialogResult.OK)

        ' One recipient costs one credit here.
        Assert.Equal(przed - 1, Kredyty())
        Assert.Contains("<td>Anna Zielińska</td><td>Posiedzenie komisji</td>", getURL("/v7/archiwum_email.asp", ""))
    End Sub

    <Fact>
    Public Sub Komunikat_NowyDlaGrupy_ZapisanyIOtwieraSmsZPowiadomieniem()
        Okna.Form1.KomunikatyToolStripMenuItem.PerformClick()
        Okna.komunikaty.Button1.PerformClick()
        Dim okno As komunikat_dodaj = Okna.komunikat_dodaj
        okno.tytul.Text = "Zmiana terminu sesji"
        okno.tresc.Text = "Sesja odbędzie się w piątek."
        okno.lb.Items.Cast(Of ListViewItem)().First(Function(g) g.Text = "Komisja Budżetowa").Checked = True
        okno.email_lv.Items.Add("Piotr Wiśniewski").Tag = "32"
        ' The test enables the SMS checkbox itself, so it can be ticked.
        okno.cb_sms.Enabled = True
        okno.cb_sms.Checked = True

        ' Saving opens the SMS window prefilled with a notification and the message's recipient.
        okno.OK_Button.PerformClick()

        Assert.Equal("Informujemy, że do systemu ralreRo dodano komunikat: Zmiana terminu sesji", Okna.fsms.tresc.Text)
        Assert.Equal("Piotr Wiśniewski", Okna.fsms.email_lv.Items(0).Text)
        Dim zapisany As String = getURL("/v7/pobierz_komunikat.asp", "id=2")
        ' The stored message starts with "ok", then the lines shown, one per line.
        Assert.StartsWith(String.Join(vbCrLf, "ok", "3", "", "Zmiana terminu sesji", "Sesja odbędzie się w piątek."), zapisany)
        ' Group and contact recipients follow as "###"-separated rows. The contact row is last.
        Assert.Contains("1###4###Komisja Budżetowa###1", zapisany)
        Assert.EndsWith("2###32###Piotr Wiśniewski###1", zapisany)
    End Sub

    <Fact>
    Public Sub Etykiety_ZOknaKontaktow_PdfZWkhtmltopdf()
        Dim temp As String = Path.Combine(Path.GetTempPath(), "ralrero-druk-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(temp)
        Dim poprzedni As String = Environment.GetEnvironmentVariable("Temp")
        ' The program writes its PDF under the Temp variable. Redirecting it to a fresh folder
        ' lets the test find the single file and delete everything in finally.
        Environment.SetEnvironmentVariable("Temp", temp)
        Try
            Zaznacz(31, 32, 33).bkorespondencja.PerformClick()
            Dim okno As korespondencja = Okna.korespondencja
            okno.TabControl1.SelectedIndex = 0

            ' PDF powstaje w osobnym wątku, który potem otwiera go przez xdg-open
            Dim otwarty As String = Pdf_w_przegladarce(
                Sub()
                    okno.Button1.PerformClick()
                    ' Pumps messages until the thread watek5 ends, since the PDF is built and
                    ' opened on that thread.
                    Do While okno.watek5.IsAlive
                        Application.DoEvents()
                        Threading.Thread.Sleep(50)
                    Loop
                End Sub)

            ' Exactly one druk_*.pdf must have been created, and it must be the file that was
            ' opened.
            Dim pdf As String = Assert.Single(Directory.GetFiles(temp, "druk_*.pdf"))
            Assert.Equal(pdf, otwarty)
            Using plik As New StreamReader(pdf)
                Assert.StartsWith("%PDF", plik.ReadLine())
            End Using
        Finally
            Environment.SetEnvironmentVariable("Temp", poprzedni)
            Directory.Delete(temp, True)
        End Try
    End Sub

    <Fact>
    Public Sub Komunikator_RozmowaZUzytkownikiem_WiadomoscWyslana()
        Dim f As Form1 = Okna.Form1
        f.menu_komunikator.PerformClick()
        Assert.Equal("Dostępny", f.chat_status.Text)
        ' The list must hold exactly one user.
        Dim radny As ListViewItem = Assert.Single(f.users.Items.Cast(Of ListViewItem)())
        Assert.Equal("Piotr Wiśniewski", radny.Text)
        radny.Selected = True
        ' OnItemActivate is protected on ListView, so reflection raises the activation a
        ' double-click would produce.
        GetType(ListView).GetMethod("OnItemActivate", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.users, {EventArgs.Empty})
        ' Single fails if activation opened no conversation window or more than one.
        Dim rozmowa As Form2 = Application.OpenForms.OfType(Of Form2)().Single()
        Assert.Equal("22", rozmowa.kontakt)
        rozmowa.message.Text = "Dzień dobry"

        rozmowa.send.PerformClick()

        ' wiadomość przyjęta przez serwer: pole wiadomości czyste
        Assert.Equal("", rozmowa.message.Text)
        ' Signing out switches the chat status back to unavailable.
        f.wyloguj.PerformClick()
        Assert.Equal("Niedostępny", f.chat_status.Text)
    End Sub
End Class

''' <summary>
''' Stand-in serwera SMTP (stubs/smtp, budowany razem z testami) na wolnym porcie 127.0.0.1;
''' odebrane wiadomości zapisuje w swoim folderze.
''' </summary>
Public NotInheritable Class SerwerSmtp
    Implements IDisposable

    Public ReadOnly Port As Integer
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "ralrero-smtp-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly smtp As Diagnostics.Process

    Public Sub New()
        Dim wolny As New TcpListener(IPAddress.Loopback, 0)
        wolny.Start()
        ' Binding to port 0 lets the system pick a free port. The listener is stopped so the
        ' server process can bind the same port.
        Port = CType(wolny.LocalEndpoint, IPEndPoint).Port
        wolny.Stop()
        Dim info As New ProcessStartInfo("dotnet", String.Format("""{0}"" --port {1} --dir ""{2}""", SerwerApi.Biblioteka("smtp", "smtp"), Port, folder))
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        smtp = Diagnostics.Process.Start(info)
        ' Blocks until the server writes its first output line, which the constructor takes as the
        ' sign it is ready.
        smtp.StandardOutput.ReadLine()
    End Sub

    ''' <summary>
    ''' Odebrane wiadomości w kolejności odbioru.
    ''' </summary>
    Public Function Wiadomosci() As String()
        ' File names are numbers and are sorted as integers, so 10.eml comes after 9.eml rather
        ' than after 1.eml.
        Return Directory.GetFiles(folder, "*.eml").OrderBy(Function(p) CInt(Path.GetFileNameWithoutExtension(p))).Select(Function(p) File.ReadAllText(p)).ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not smtp.HasExited Then smtp.Kill()
        smtp.WaitForExit()
        ' The folder is deleted only if it exists; it can be absent when no message was received.
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
    End Sub
End Class
