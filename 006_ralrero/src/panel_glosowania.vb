' Runs one vote through a server page shown in an embedded WebBrowser. Each action (open, start,
' call again, cancel) loads glosuj3.asp with an action parameter plus the session, term and user
' identifiers. The form is set as the page's scripting object, so page script can call its public
' methods such as status, zaznacz_glos, oznacz_zapisane, zamknij_okno and the export routines. The
' vote id must be set through the glosowanie property before the form loads, because Load builds
' the first URL from it. Two menu options are kept in application settings and sent in later URLs
' as ukryj and azamykanie.
Imports System.IO

Public Class panel_glosowania
    ''' <summary>
    ''' Selects the window that receives oznacz_zapisane: 1 forwards to Form1 and 2 forwards to
    ''' sesjalive.
    ''' </summary>
    Public otwieracz As Integer = 0
    ''' <summary>
    ''' Current vote id, written through the glosowanie property and reset to 0 on close.
    ''' </summary>
    Dim gid As Integer = 0
    Public adresaci As String = ""
    ''' <summary>
    ''' Vote code that incoming votes must match in zaznacz_glos, after those votes are normalised
    ''' to at most 15 characters.
    ''' </summary>
    Public gkod As String = ""
    Dim maks As Integer = 0
    ''' <summary>
    ''' Shared by the two sets of drag handlers, so pressing on either the panel or the label starts
    ''' the same move.
    ''' </summary>
    Private drag As Boolean
    Private mousex As Integer
    Private mousey As Integer
    ''' <summary>
    ''' Mirrors the closing-vote menu option as 0 or 1 for use in URL query strings.
    ''' </summary>
    Public azamykanie As Integer = 0
    Public ukryjwyn As Integer = 0
    ''' <summary>
    ''' When 1, status(1) starts the vote immediately instead of waiting for the start button. Close
    ''' and cancel reset it to 0.
    ''' </summary>
    Public auruchomienie As Integer = 0

    Private Sub Form1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TableLayoutPanel5.MouseDown
        drag = True
        ' Stores the cursor's offset from the form's top-left corner. The move handler subtracts
        ' it again, so the form keeps the same position under the cursor.
        mousex = Windows.Forms.Cursor.Position.X - Me.Left
        mousey = Windows.Forms.Cursor.Position.Y - Me.Top
    End Sub

    Private Sub Form1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TableLayoutPanel5.MouseMove
        If drag Then
            Me.Top = Windows.Forms.Cursor.Position.Y - mousey
            Me.Left = Windows.Forms.Cursor.Position.X - mousex
        End If
    End Sub

    Private Sub Form1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TableLayoutPanel5.MouseUp
        drag = False
    End Sub


    Private Sub Form12_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseDown
        drag = True
        mousex = Windows.Forms.Cursor.Position.X - Me.Left
        mousey = Windows.Forms.Cursor.Position.Y - Me.Top
    End Sub

    Private Sub Form12_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        If drag Then
            Me.Top = Windows.Forms.Cursor.Position.Y - mousey
            Me.Left = Windows.Forms.Cursor.Position.X - mousex
        End If
    End Sub

    Private Sub Form12_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseUp
        drag = False
    End Sub

    Property glosowanie() As Integer
        Get
            Return gid
        End Get
        Set(ByVal value As Integer)
            gid = value
        End Set
    End Property

    ''' <summary>
    ''' Does not cancel the close. It only clears the vote identifiers and auto-start flag and
    ''' disables every action button.
    ''' </summary>
    Private Sub zamykanie(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        gid = 0
        adresaci = ""
        gkod = ""
        auruchomienie = 0
        wylacz()
    End Sub

    Private Sub wylacz()
        bRozpocznij.Enabled = False
        wywolaj.Enabled = False
        bZapisz.Enabled = False
        bAnuluj.Enabled = False
    End Sub

    ''' <summary>
    ''' Sets button state from a phase code. 1 means ready to start, 2 means in progress (call
    ''' again, save, cancel), and 3 disables everything. Any other value leaves the buttons
    ''' unchanged.
    ''' </summary>
    Public Sub status(ByVal x As Integer)
        If x = 1 Then
            bRozpocznij.Enabled = True
            wywolaj.Enabled = False
            bZapisz.Enabled = False
            bAnuluj.Enabled = False
            ' Auto-start is checked only when the ready phase is reported, so the start request
            ' follows the page's readiness signal.
            If auruchomienie = 1 Then
                uruchom_glosowanie()
            End If
        ElseIf x = 2 Then
            bRozpocznij.Enabled = False
            wywolaj.Enabled = True
            bZapisz.Enabled = True
            bAnuluj.Enabled = True
        ElseIf x = 3 Then
            wylacz()
        End If

    End Sub

    Private Sub panel_glosowania_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        WebBrowser1.ObjectForScripting = Me
        ' Copies the persisted options into both the menu check marks and the 0/1 flags that go
        ' into the URLs.
        If My.Settings.zamykanie_glosowania = True Then
            ToolStripMenuItem1.Checked = True
            azamykanie = 1
        Else
            ToolStripMenuItem1.Checked = False
            azamykanie = 0
        End If

        If My.Settings.ukryte_wyniki = True Then
            UkryjWyniki.Checked = True
            ukryjwyn = 1
        Else
            UkryjWyniki.Checked = False
            ukryjwyn = 0
        End If

        Dim lnr As Integer

        Randomize()
        ' Rnd gives a value in [0,1), so lnr ranges from 0 to 999999. It is sent as lnrnd so that
        ' repeated requests with the same parameters still produce different URLs.
        lnr = Int(1000000 * Rnd())

        Dim strurl As Object = ""

        strurl = apiurl & "/v7/glosuj3.asp?gid=" & gid & "&sid=" & aktywna_sesja & "&ukryj=" & ukryjwyn & "&azamykanie=" & azamykanie & "&v=" & wersja_aplikacji & "&ukod=" & ukod & "&kid=" & kadencja & "&uid=" & uid & "&lnrnd=" & lnr
        WebBrowser1.Url = New System.Uri(strurl)
    End Sub

    Public Sub zaznacz_glos(ByVal ktoz As String, ByVal gid2 As Integer, ByVal glos As Integer, ByVal gkod2 As String)
        ' VB Trim removes only spaces, and it runs before the line breaks are stripped. So "AB
        ' \r\n" ends up as "AB " with its inner space kept.
        gkod2 = Trim(gkod2)
        gkod2 = Replace(gkod2, Chr(13) & Chr(10), "")
        gkod2 = Replace(gkod2, Chr(13), "")
        ' A 20-character code is cut to its first 15 characters before being compared with gkod.
        If Len(gkod2) > 15 Then
            gkod2 = gkod2.Substring(0, 15)
        End If
        ' Votes for another vote id or code are ignored. A match is passed to the page script
        ' oznacz_glos with the voter and the vote as strings.
        If gid2 = gid And gkod2 = gkod Then
            WebBrowser1.Document.InvokeScript("oznacz_glos", New String() {ktoz, CStr(glos)})
            Dim vstring As String = ktoz & "####" & "vtok|" & gid & "|" & gkod
        End If
    End Sub

    Private Sub panel_glosowania_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.F1 Then
            ' F1 is handled here and also in the browser's PreviewKeyDown, because the WebBrowser
            ' usually has keyboard focus and the form would not see the key.
            Form1.zaglosuj()
            e.Handled = True
        End If

    End Sub

    Private Sub WebBrowser1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles WebBrowser1.PreviewKeyDown
        If e.KeyCode = Keys.F1 Then
            ' Marking F1 as an input key lets the key press reach the control instead of being
            ' treated as a preview-only key.
            e.IsInputKey = True
            Form1.zaglosuj()
        End If
    End Sub

    Private Sub uruchom_glosowanie()
        Dim lnr As Integer

        Randomize()
        lnr = Int(1000000 * Rnd())

        ' Unlike the initial load, this request carries akcja=start and the astart flag.
        Dim strurl As Object = apiurl & "/v7/glosuj3.asp?akcja=start&ukryj=" & ukryjwyn & "&astart=" & auruchomienie & "&azamykanie=" & azamykanie & "&gid=" & gid & "&sid=" & aktywna_sesja & "&v=" & wersja_aplikacji & "&ukod=" & ukod & "&kid=" & kadencja & "&uid=" & uid & "&lnrnd=" & lnr
        WebBrowser1.Url = New System.Uri(strurl)
    End Sub

    Private Sub bRozpocznij_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bRozpocznij.Click
        uruchom_glosowanie()
    End Sub

    Private Sub bAnuluj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bAnuluj.Click
        auruchomienie = 0
        Dim lnr As Integer

        Randomize()
        lnr = Int(1000000 * Rnd())

        ' The cancel request does not carry the ukryj or azamykanie flags.
        Dim strurl As Object = apiurl & "/v7/glosuj3.asp?akcja=anuluj&gid=" & gid & "&sid=" & aktywna_sesja & "&v=" & wersja_aplikacji & "&ukod=" & ukod & "&kid=" & kadencja & "&uid=" & uid & "&lnrnd=" & lnr
        WebBrowser1.Url = New System.Uri(strurl)
    End Sub

    ''' <summary>
    ''' Wywołanie trwającego głosowania - ponowne wezwanie do oddania głosu.
    ''' </summary>
    Private Sub wywolaj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles wywolaj.Click
        Dim lnr As Integer

        Randomize()
        lnr = Int(1000000 * Rnd())

        Dim strurl As Object = apiurl & "/v7/glosuj3.asp?akcja=wywolaj&ukryj=" & ukryjwyn & "&azamykanie=" & azamykanie & "&gid=" & gid & "&sid=" & aktywna_sesja & "&v=" & wersja_aplikacji & "&ukod=" & ukod & "&kid=" & kadencja & "&uid=" & uid & "&lnrnd=" & lnr
        WebBrowser1.Url = New System.Uri(strurl)
    End Sub

    Public Sub zamknij_okno()
        Me.Close()
    End Sub

    Public Sub oznacz_zapisane(ByVal id As Integer)
        Dim ahtml As String
        If otwieracz = 1 Then
            ' Reads the opener's current address. The forward below happens only if that address
            ' contains "posiedzenie" or a slash followed by digits, for example "/sesja/42".
            ahtml = Form1.browser.Url.ToString()
        ElseIf otwieracz = 2 Then
            ahtml = sesjalive.browser.Url.ToString()
        End If
        Dim rex As New System.Text.RegularExpressions.Regex("\/([0-9]+)")
        Dim m As System.Text.RegularExpressions.Match = rex.Match(ahtml)
        ' Or evaluates both conditions. Any true result sends the id to the opener's own
        ' oznacz_zapisane.
        If InStr(ahtml, "posiedzenie") Or m.Success Then
            If otwieracz = 1 Then
                Form1.oznacz_zapisane(id)
            ElseIf otwieracz = 2 Then
                sesjalive.oznacz_zapisane(id)
            End If
        End If

    End Sub

    Private Sub bZapisz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bZapisz.Click
        ' Saving is done entirely by the page's zapisz script function.
        WebBrowser1.Document.InvokeScript("zapisz")
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Tracks the maximised state in maks rather than reading WindowState, so the button
        ' toggles between Maximized and Normal.
        If maks = 0 Then
            Me.WindowState = FormWindowState.Maximized
            maks = 1
        Else
            Me.WindowState = FormWindowState.Normal
            maks = 0
        End If
    End Sub

    Private Sub ListaObecnościToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ListaObecnościToolStripMenuItem.Click
        ' Uses the live session's id when it is non-zero and otherwise falls back to
        ' aktywna_sesja. The quorum menu follows the same rule.
        If sesjalive.sesid <> 0 Then
            obecnosc.obecnoscid = sesjalive.sesid
        Else
            obecnosc.obecnoscid = aktywna_sesja
        End If

        obecnosc.Show()
    End Sub

    Private Sub ToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem1.Click
        ' The new value is saved at once and takes effect on the next URL this form builds.
        If ToolStripMenuItem1.Checked = True Then
            azamykanie = 1
            My.Settings.zamykanie_glosowania = True
            My.Settings.Save()
        Else
            azamykanie = 0
            My.Settings.zamykanie_glosowania = False
            My.Settings.Save()
        End If

    End Sub

    Private Sub SprawdźKworumToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SprawdźKworumToolStripMenuItem.Click
        If sesjalive.sesid <> 0 Then
            kworum.kworumid = sesjalive.sesid
        Else
            kworum.kworumid = aktywna_sesja
        End If
        kworum.Show()
    End Sub

    Public Sub prvote2(ByVal id As Integer, ByVal side As Integer, ByVal gkode As String)
        ' Opens the export URL with the system's default handler. Here sid carries the side
        ' argument rather than the session, id carries gid, and a Nothing code becomes an empty
        ' escaped string.
        Dim ahost As Object = apiurl & "/v7/eksport_wyniku_glosowania.asp?v=" & wersja_aplikacji & "&ukod=" & ukod & "&kid=" & kadencja & "&uid=" & uid & "&sid=" & side & "&id=" & gid & "&gkod=" & Uri.EscapeDataString(If(gkode, ""))
        Process.Start(ahost)

    End Sub

    Public Sub prvote(ByVal id As Integer, ByVal side As Integer, ByVal gkode As String)
        Dim di As String = New IO.FileInfo(Application.ExecutablePath).DirectoryName
        ' Builds the same export URL as prvote2 and hands it to wkhtmltopdf.exe from the
        ' application folder, which renders it to a PDF file.
        Dim ahost As Object = apiurl & "/v7/eksport_wyniku_glosowania.asp?v=" & wersja_aplikacji & "&ukod=" & ukod & "&kid=" & kadencja & "&uid=" & uid & "&sid=" & side & "&id=" & gid & "&gkod=" & Uri.EscapeDataString(If(gkode, ""))

        With SaveFileDialog1
            .AddExtension = True
            .CheckPathExists = True
            .CreatePrompt = False
            .OverwritePrompt = True
            .ValidateNames = True
            .ShowHelp = True
            .DefaultExt = "pdf"
            .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            ' The suggested file name uses the id argument, for example
            ' "wyniki_glosowania_17.pdf".
            .FileName = "wyniki_glosowania_" & id
            .Filter = "Pliki pdf (*.pdf)|*.pdf"
            If .ShowDialog() = DialogResult.OK Then

                Dim pdfname As String = .FileName
                Dim ar As Process
                ' The URL and target path are each wrapped in double quotes, so paths with spaces
                ' reach the converter as single arguments.
                ar = Process.Start(New System.Diagnostics.ProcessStartInfo With {.FileName = Application.StartupPath & "\wkhtmltopdf.exe", .CreateNoWindow = True, .Arguments = """" & ahost & """ """ & pdfname & """", .WindowStyle = ProcessWindowStyle.Hidden, .UseShellExecute = True})
                ' Waits until the conversion finishes, so the PDF is complete before it is opened.
                ar.WaitForExit()
                ar.Close()

                Try
                    ' Opens the finished PDF with its associated application. Any failure is shown
                    ' in a message box instead of propagating.
                    Process.Start(pdfname)
                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try

            End If
        End With


    End Sub

    Private Sub EksportDoPDFToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles EksportDoPDFToolStripMenuItem.Click
        ' Export starts in the page's pr script function rather than in this form.
        WebBrowser1.Document.InvokeScript("pr")

    End Sub

    Private Sub UkryjWyniki_Click(sender As System.Object, e As System.EventArgs) Handles UkryjWyniki.Click
        ' Handled like the closing-vote option: saved immediately and sent as ukryj in later
        ' requests.
        If UkryjWyniki.Checked = True Then
            ukryjwyn = 1
            My.Settings.ukryte_wyniki = True
            My.Settings.Save()
        Else
            ukryjwyn = 0
            My.Settings.ukryte_wyniki = False
            My.Settings.Save()
        End If

    End Sub
End Class
