' Handles the main form's menu commands and background requests for a council-session client. Most
' handlers act on the session held in aktywna_sesja: they call agenda routines, run page scripts
' in the embedded browser, or start external processes for recording, playback and live streaming.
' The two settings toggles keep a My.Settings value, the menu check mark and a form field in step,
' and fdyskutuj reads the vision-mode field. BackgroundWorkerSMS fetches a numeric count that its
' completion handler shows on two buttons. geturlasync, BackgroundWorker_url and the queue
' bw_url_kolejka send fire-and-forget requests one at a time through the shared fields bw_url and
' bw_url_param.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private Sub UkryjOpcjeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UkryjOpcjeToolStripMenuItem.Click
        ' Runs a script function defined by the page loaded in browser, so it needs a loaded
        ' document.
        browser.Document.InvokeScript("opcje")
    End Sub

    Private Sub RozwińWszystkiePunktyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RozwińWszystkiePunktyToolStripMenuItem.Click
        browser.Document.InvokeScript("showtoolbox")
    End Sub

    Private Sub EksportPorzadkuToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EksportPorzadkuToolStripMenuItem.Click
        generuj_porzadek_doc_id(aktywna_sesja)
    End Sub

    Private Sub EdytujPorządekObradToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EdytujPorządekObradToolStripMenuItem.Click
        edytuj_porzadek_obrad(aktywna_sesja)
    End Sub

    Private Sub KomunikatyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KomunikatyToolStripMenuItem.Click
        komunikaty.Show()
    End Sub

    Private Sub TrybDlaNiedowidzącychToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrybDlaNiedowidzącychToolStripMenuItem.Click
        ' The setting, the menu check mark and the tryb_niewidzacy field are flipped together so
        ' that fdyskutuj sees the same mode the menu shows.
        If My.Settings.tryb_niewidzacy = True Then
            My.Settings.tryb_niewidzacy = False
            TrybDlaNiedowidzącychToolStripMenuItem.Checked = False
            tryb_niewidzacy = False
        Else
            My.Settings.tryb_niewidzacy = True
            TrybDlaNiedowidzącychToolStripMenuItem.Checked = True
            tryb_niewidzacy = True
        End If
    End Sub

    Private Sub ZgłośSięDoDyskusjiZrezygnujToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZgłośSięDoDyskusjiZrezygnujToolStripMenuItem.Click
        fdyskutuj()
    End Sub

    Private Sub fdyskutuj()
        Dim dysk As String
        ' The reply reports the new state: "1" means the user has joined the discussion and "0"
        ' means they have withdrawn.
        dysk = getURL("/v5/dyskutuj.asp", "")
        ' Sound cues play only in vision-impaired mode, and any reply other than "1" or "0" stays
        ' silent. Background play returns at once, so the UI thread is not blocked.
        If tryb_niewidzacy = True Then
            If dysk = "1" Then
                My.Computer.Audio.Play(My.Resources.zgloszono_sie_do_dyskusji, AudioPlayMode.Background)
            ElseIf dysk = "0" Then
                My.Computer.Audio.Play(My.Resources.zrezygnowano_z_udzialu_w_dyskusji, AudioPlayMode.Background)
            End If
        End If

    End Sub

    Public Shared Sub otworz_interpelacje()
        interpelacje.Show()
    End Sub

    Private Sub NagrywaniePosiedzeniaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NagrywaniePosiedzeniaToolStripMenuItem.Click
        Dim nagrywanie_info As New ProcessStartInfo
        nagrywanie_info.FileName = My.Application.Info.DirectoryPath & "\Record.exe"
        ' Arguments are separated by spaces in the order session, fixed token, uid, ukod, so a
        ' value containing a space would be split into two arguments.
        nagrywanie_info.Arguments = aktywna_sesja & " " & "asdasdasd" & " " & uid & " " & ukod 'jesli brak hasla to musi byc cos wpisane
        nagrywanie_info.WindowStyle = ProcessWindowStyle.Normal
        Process.Start(nagrywanie_info)
    End Sub

    Private Sub OdtwórzNagranieToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OdtwórzNagranieToolStripMenuItem.Click
        ' Opens the default browser on the player page, with the session id appended to the query
        ' string.
        Process.Start("http://api.portal.example/soundplayer/demo.asp?id=" & aktywna_sesja)
    End Sub

    Private Sub TransmitujNaŻywoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TransmitujNaŻywoToolStripMenuItem.Click
        ' Zero means no session is active, so no stream is configured or started.
        If aktywna_sesja = 0 Then
            Exit Sub
        End If

        Dim przerwa_title As String = "Posiedzenie"
        Dim stream_title As String
        Dim pp_result As String

        ' The stream name joins the rada and session ids, for example rid 4 and session 17 give
        ' "r4s17".
        stream_title = "r" & rid & "s" & aktywna_sesja

        pp_result = getURL("/v7/pobierz_porzadek_nowy.asp?id=" & aktywna_sesja, "")
        ' The session title is used only when the reply contains "ok". It is taken as the second
        ' "###"-separated field of the first line, so a first line "a###b###c" gives "b".
        ' Otherwise the default title stays.
        If InStr(pp_result, "ok") <> 0 Then
            przerwa_title = Split(Split(pp_result, vbCrLf)(0), "###")(1)
        End If


        Dim konf_source_path As String = My.Application.Info.DirectoryPath & "\stream" & "\" & "config_source"
        Dim plik_zrodlo As String
        Using sr As New System.IO.StreamReader(konf_source_path)
            plik_zrodlo = sr.ReadToEnd
        End Using
        Dim stream_song As String = My.Application.Info.DirectoryPath & "\stream" & "\" & "speaker.txt"
        Dim konf_path As String = My.Application.Info.DirectoryPath & "\stream" & "\" & "butt_config"

        ' Fills the template's placeholders. #sesja# and #url# both receive the stream name.
        plik_zrodlo = Replace(plik_zrodlo, "#sesja#", stream_title)
        plik_zrodlo = Replace(plik_zrodlo, "#pass#", "STREAM_PASSWORD")
        plik_zrodlo = Replace(plik_zrodlo, "#opis#", przerwa_title)
        plik_zrodlo = Replace(plik_zrodlo, "#rada#", rada)
        plik_zrodlo = Replace(plik_zrodlo, "#url#", stream_title)
        plik_zrodlo = Replace(plik_zrodlo, "#song#", stream_song)

        ' Both branches overwrite the file with the same text, because the StreamWriter path
        ' constructor truncates an existing file and CreateText creates a missing one.
        If Not System.IO.File.Exists(stream_song) Then
            Using sw As System.IO.StreamWriter = System.IO.File.CreateText(stream_song)
                sw.Write("portal.example")
            End Using
        Else
            Dim write3 As New System.IO.StreamWriter(stream_song)
            write3.Write("portal.example")
            write3.Close()
        End If

        ' The filled template is written to the config file, replacing any earlier contents, so
        ' each broadcast starts from config_source rather than from the last run.
        If Not System.IO.File.Exists(konf_path) Then
            Using sw As System.IO.StreamWriter = System.IO.File.CreateText(konf_path)
                sw.Write(plik_zrodlo)
            End Using
        Else
            Dim write2 As New System.IO.StreamWriter(konf_path)
            write2.Write(plik_zrodlo)
            write2.Close()
        End If

        Dim butt_run As New ProcessStartInfo()
        butt_run.FileName = My.Application.Info.DirectoryPath & "\stream\butt.exe"
        ' The config path is quoted so that an install directory with spaces reaches the streamer
        ' as a single argument.
        butt_run.Arguments = "-c """ & konf_path & """"
        butt_run.WindowStyle = ProcessWindowStyle.Minimized

        Process.Start(butt_run)

    End Sub

    Private Sub InteraktywnaObsługaPosiedzeniaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InteraktywnaObsługaPosiedzeniaToolStripMenuItem.Click
        ' CInt turns a Tag of Nothing into 0 and throws if the Tag cannot be converted to a
        ' number.
        otworz_interaktywnie(CInt(cmenu_posiedzenia.Tag))
    End Sub

    Private Sub logowacz_Tick(sender As System.Object, e As System.EventArgs) Handles logowacz.Tick
    End Sub

    Public Sub BackgroundWorkerSMS_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerSMS.DoWork
        Dim doworkSMS As String = ""
        ' Both requests can run. When upr_interpelacje is set, the second reply replaces the
        ' first, so the count shown comes from the interpelacje check.
        If InStr(apiurl, "portal.example") = 0 Then
            doworkSMS = getURL("/automat_sms.asp", "")
        End If
        If upr_interpelacje = True Then
            doworkSMS = getURL("/v5/interpelacje_check.asp", "")
        End If

        e.Result = doworkSMS


    End Sub

    Public Sub BackgroundWorkerSMS_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorkerSMS.RunWorkerCompleted

        Dim result As String = e.Result.ToString()

        ' A non-numeric result, such as an empty string when neither request ran, leaves the
        ' labels unchanged.
        If IsNumeric(result) Then

            If result = "0" Then
                interpelacje_button.Text = "Interpelacje i zapytania"
                rejestr.Text = "Rejestr"
                rejestr.Image = Nothing
            Else
                ' For a result of "3", the buttons read "Interpelacje i zapytania (3)" and
                ' "Rejestr (3)", and the register button gets its mail icon.
                interpelacje_button.Text = "Interpelacje i zapytania " & "(" & result & ")"
                rejestr.Text = "Rejestr " & "(" & result & ")"
                rejestr.Image = My.Resources.mail_archive_25
            End If

        End If
    End Sub

    Public Sub geturlasync(ByVal url As String, ByVal param As String)

        ' While a request is running, a new call waits in bw_url_kolejka and the completion
        ' handler sends it after the running one.
        If BackgroundWorker_url.IsBusy <> True Then
            ' The shared fields are set before RunWorkerAsync because DoWork reads them on the
            ' worker thread.
            bw_url = url
            bw_url_param = param
            BackgroundWorker_url.RunWorkerAsync()
        Else
            bw_url_kolejka.Enqueue({url, param})
        End If

    End Sub


    Public Sub BackgroundWorker_url_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker_url.DoWork

        Dim odpowiedz As String = ""

        ' An empty URL gives an empty reply and no request is sent.
        If bw_url <> "" Then
            odpowiedz = getURL(bw_url, bw_url_param)
        End If

        e.Result = odpowiedz

    End Sub

    Public Sub BackgroundWorker_url_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker_url.RunWorkerCompleted

        Dim result As String = e.Result.ToString()

        ' The fields are cleared before the next queued request is started, so that request sets
        ' its own values.
        bw_url = ""
        bw_url_param = ""

        ' The worker is no longer busy when this handler is raised, so geturlasync starts the
        ' dequeued request at once instead of queueing it again. Requests therefore go out in the
        ' order they arrived.
        If bw_url_kolejka.Count > 0 Then
            Dim nastepny() As String = bw_url_kolejka.Dequeue()
            geturlasync(nastepny(0), nastepny(1))
        End If

    End Sub

    Private Sub PokażWPrzeglądarceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PokażWPrzeglądarceToolStripMenuItem.Click
        ' Builds the public session page from api_url and the code of the item picked in the
        ' context menu.
        Process.Start(api_url & "/posiedzenie8/" & cmenu_kod)
    End Sub

    Private Sub NagraniaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NagraniaToolStripMenuItem.Click


    End Sub

    Private Sub RepozytoriumToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles RepozytoriumToolStripMenuItem.Click
        ' Shown modally, so the main form waits until the repository dialog closes.
        pliki.ShowDialog()
    End Sub

    Private Sub BazaDokumentówToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BazaDokumentow.Click
        Dim link As String

        link = "http://api.portal.example/xml/v2/madkom.asp"

        ' Opens the document-template list in the form's own browser window, with the given
        ' caption.
        browserek_load(link, "Baza wzorów dokumentów")

    End Sub


    Private Sub wlaczdzwiek_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles wlaczdzwiek.Click

        If My.Settings.wlacz_dzwiek = True Then
            My.Settings.wlacz_dzwiek = False
            ' Saves the sound setting right away, so the choice outlasts a crash as well as a
            ' normal exit.
            My.Settings.Save()
            wlaczdzwiek.Checked = False
            graj_dzwiek = False
        Else
            My.Settings.wlacz_dzwiek = True
            My.Settings.Save()
            wlaczdzwiek.Checked = True
            graj_dzwiek = True
        End If
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base form is disposed even if disposing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
