Imports System.Net
Imports System.IO
Imports System.ComponentModel
''' <summary>
''' Shows one record's web page, loaded from the remote API into an embedded browser, and lets the
''' user post replies, delete replies, upload attachments and save a PDF. The form is COM-visible
''' and is set as the browser's scripting object, so the page's script can call its public methods.
''' Attachment uploads run asynchronously through one WebClient. The upload, progress, completion
''' and closing handlers coordinate through the wysylanie and anulacja flags. Dragging Label6 or
''' Panel3 moves the form.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True), _
    System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Public Class interpelacja
    ''' <summary>
    ''' Record identifier, sent as iid or id in every request this form makes.
    ''' </summary>
    Public iid As Integer = 0
    ''' <summary>
    ''' Access code sent alongside iid, as ikod or kod depending on the endpoint.
    ''' </summary>
    Public kod As String = ""
    ''' <summary>
    ''' True only between a mouse-down and mouse-up on Label6 or Panel3.
    ''' </summary>
    Private drag As Boolean
    Private mousex As Integer
    Private mousey As Integer
    Public plik As String = ""
    ''' <summary>
    ''' True while an upload is in flight; it blocks new uploads and makes closing ask for
    ''' confirmation.
    ''' </summary>
    Dim wysylanie As Boolean = False
    ''' <summary>
    ''' Holds the current upload's client so the progress handler can cancel it.
    ''' </summary>
    Dim wc As WebClient
    ''' <summary>
    ''' Cancel request; it is acted on only in the progress handler and cleared by the completion
    ''' handler.
    ''' </summary>
    Dim anulacja As Boolean = False
    Private Sub Form1_MouseDown(ByVal sender As Object, _
          ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseDown
        drag = True
        ' Stores the cursor's offset from the form's corner, e.g. cursor X 500 with Left 400 gives
        ' 100, so a later cursor X of 600 puts Left at 500 and the grab point stays under the
        ' cursor.
        mousex = Windows.Forms.Cursor.Position.X - Me.Left
        mousey = Windows.Forms.Cursor.Position.Y - Me.Top
    End Sub
    Private Sub Form1_MouseMove(ByVal sender As Object, _
          ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove
        If drag Then
            Me.Top = Windows.Forms.Cursor.Position.Y - mousey
            Me.Left = Windows.Forms.Cursor.Position.X - mousex
        End If
    End Sub
    Private Sub Form1_MouseUp(ByVal sender As Object, _
          ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseUp
        drag = False
    End Sub
    ''' <summary>
    ''' Same drag logic for Panel3, sharing the drag fields with Label6.
    ''' </summary>
    Private Sub Form12_MouseDown(ByVal sender As Object, _
          ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel3.MouseDown
        drag = True
        mousex = Windows.Forms.Cursor.Position.X - Me.Left
        mousey = Windows.Forms.Cursor.Position.Y - Me.Top
    End Sub
    Private Sub Form12_MouseMove(ByVal sender As Object, _
          ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel3.MouseMove
        If drag Then
            Me.Top = Windows.Forms.Cursor.Position.Y - mousey
            Me.Left = Windows.Forms.Cursor.Position.X - mousex
        End If
    End Sub
    Private Sub Form12_MouseUp(ByVal sender As Object, _
          ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel3.MouseUp
        drag = False
    End Sub
    Public Sub otworz_adres()
        Randomize()
        Dim losowy As Integer
        ' A value from 0 to 999999, sent as lnrnd so that each load uses a different URL.
        losowy = Int((1000000 * Rnd()))
        WebBrowser1.Visible = True
        ' Also called after a successful upload and after posting a reply, to reload the page.
        WebBrowser1.Url = New Uri(apiurl & "/v5/interpelacja.asp?ikod=" + kod + "&iid=" + CStr(iid) & "&v=" & wersja_aplikacji & "&ukod=" & ukod & "&kid=" & kadencja & "&uid=" & uid & "&lnrnd=" & losowy)
        WebBrowser1.Select()
    End Sub
    Private Sub interpelacja_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set before the first navigation so the page's script can reach this form's public
        ' methods through window.external.
        WebBrowser1.ObjectForScripting = Me
        otworz_adres()
    End Sub
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub
    Public Sub eksport_pdf(ByVal odpowiedz As Integer, ByVal id As Integer, ByVal kod As String)
        Dim dirPath As String = New System.IO.FileInfo(System.Windows.Forms.Application.ExecutablePath).DirectoryName
        With SaveFileDialog1
            .AddExtension = True
            .CheckPathExists = True
            .CreatePrompt = False
            .OverwritePrompt = True
            .ValidateNames = True
            .ShowHelp = True
            .DefaultExt = "pdf"
            .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            ' Default name, e.g. iid 12 and id 3 give interpelacja_12_3; AddExtension appends
            ' .pdf.
            .FileName = "interpelacja_" & CStr(iid) & "_" & CStr(id)
            .Filter = "Pliki pdf (*.pdf)|*.pdf"
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim path As String = .FileName

                Dim parametry As Object
                ' Only kod is URL-encoded here; the other values are numbers or values taken as
                ' they are.
                parametry = apiurl & "/v5/interpelacja_druk.asp?v=" & wersja_aplikacji & "&ukod=" & ukod & "&kid=" & kadencja & "&odpowiedz=" & odpowiedz & "&uid=" & uid & "&id=" & id & "&iid=" & iid & "&kod=" & System.Web.HttpUtility.UrlEncode(kod)
                ' Runs wkhtmltopdf from the application folder with the print URL and the quoted
                ' target path; WaitForExit blocks the UI until the file is written, so the open
                ' below finds it.
                Dim myProcess As Process = Process.Start(New ProcessStartInfo() With {.FileName = Application.StartupPath & "\wkhtmltopdf.exe", .CreateNoWindow = True, .Arguments = parametry & " """ & path & """", .WindowStyle = ProcessWindowStyle.Hidden, .UseShellExecute = True})
                myProcess.WaitForExit()
                myProcess.Close()
                Try
                    ' Opens the PDF with the shell's associated program; a failure only shows a
                    ' message.
                    Process.Start(path)
                Catch ex As Exception
                    MsgBox("Nie można otworzyć pliku PDF." & vbCrLf & ex.Message)
                End Try
            End If
        End With
    End Sub
    ''' <summary>
    ''' Printing is routed to the PDF export.
    ''' </summary>
    Public Sub drukuj(ByVal odpowiedz As Integer, ByVal id As Integer, ByVal kod As String)
        eksport_pdf(odpowiedz, id, kod)
    End Sub
    ''' <summary>
    ''' typ is passed through to the server unchanged; OK_Button sends 1 and Button2 sends 2.
    ''' </summary>
    Public Sub dodaj_zalacznik(ByVal typ As Object)
        If wysylanie = False Then
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Each selected file is size- and type-checked on its own.
                For Each Datei As String In OpenFileDialog1.FileNames
                    Dim plik As String = System.IO.Path.GetFileName(Datei)
                    Dim inf As FileInfo
                    inf = New FileInfo(Datei)
                    ' The limit is in bytes, compared with FileInfo.Length.
                    If inf.Length > 100000000 Then
                        MsgBox("Plik jest za duży. Maksymalna wielkość przesyłanego pliku to 100MB")

                    Else

                        ' The extension is lowercased before lookup, so "Setup.EXE" yields ".exe"
                        ' and is rejected.
                        If Array.IndexOf(New String() {".exe", ".asp", ".com", ".rar"}, LCase(System.IO.Path.GetExtension(plik))) = -1 Then
                            If wysylanie = False Then
                                Try
                                    wc = New WebClient()
                                    ' The upload events are wired to these handlers despite their
                                    ' download-style names.
                                    AddHandler wc.UploadProgressChanged, New UploadProgressChangedEventHandler(AddressOf OnDownloadProgressChanged)
                                    AddHandler wc.UploadFileCompleted, New UploadFileCompletedEventHandler(AddressOf OnFileDownloadCompleted)
                                    pb1.Visible = True
                                    wc.UploadFileAsync(New Uri(api_url & "/v5/interpelacja_wyslij_plik.asp?typ=" & typ & "&kid=" & kadencja & "&iid=" & iid & "&uid=" & uid & "&ukod=" & ukod & "&ikod=" & kod), Datei)
                                    ' Set only after UploadFileAsync has started; if the call
                                    ' throws, the Catch resets it.
                                    wysylanie = True
                                    wysylam()

                                Catch ex As Exception
                                    MsgBox("Wystąpił błąd podczas przesyłania pliku." & vbCrLf & "Spróbuj ponownie." & vbCrLf & ex.ToString)
                                    wysylanie = False
                                End Try
                            Else
                                anulacja = True
                            End If
                        Else
                            MsgBox("Niedozowolony typ załącznika.")
                        End If
                    End If

                Next
            End If
        End If
    End Sub
    Private Sub OnDownloadProgressChanged(ByVal sender As Object, ByVal e As UploadProgressChangedEventArgs)
        Dim bajty_calosc As Long = e.TotalBytesToReceive
        Dim bajty_wysylane As Long = e.BytesReceived
        Dim percent As Integer = e.ProgressPercentage
        ' The bar's value is the WebClient's reported percentage for this upload.
        pb1.Value = percent

        If anulacja = True Then
            ' Because cancellation happens here, a cancel request takes effect at the next
            ' progress report.
            wc.CancelAsync()
        End If


    End Sub
    ''' <summary>
    ''' Syncs the buttons with wysylanie: during an upload the close button is disabled and the
    ''' cancel-upload button is shown; afterwards the bar is reset and hidden.
    ''' </summary>
    Private Sub wysylam()
        If wysylanie = True Then
            Cancel_Button.Enabled = False
            anuluj_wysylanie.Visible = True
        Else
            Cancel_Button.Enabled = True
            anuluj_wysylanie.Visible = False
            pb1.Value = 0
            pb1.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' All three outcomes (cancelled, failed, succeeded) clear both flags and restore the UI; only
    ''' success reloads the page.
    ''' </summary>
    Private Sub OnFileDownloadCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

        If e.Cancelled = True Then
            anulacja = False
            wysylanie = False
            wysylam()

        Else
            If Not (e.Error Is Nothing) Then
                anulacja = False
                wysylanie = False
                MsgBox("Wystąpił błąd podczas przekazywania pliku - " & e.Error.Message, , "Wystąpił błąd")
                wysylam()
            Else
                anulacja = False
                wysylanie = False
                wysylam()
                otworz_adres()
            End If
        End If
    End Sub
    ''' <summary>
    ''' While uploading, closing needs confirmation; Yes sets the cancel flag and lets the form
    ''' close, No keeps it open.
    ''' </summary>
    Private Sub zamykanie(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        If wysylanie = True Then
            Dim dialog As DialogResult = MessageBox.Show( _
                "Czy na pewno chcesz przerwać wysyłanie pliku?", _
                "Anulowanie transferu", _
                MessageBoxButtons.YesNo, _
                MessageBoxIcon.Question)
            If dialog = DialogResult.Yes Then
                anulacja = True
                e.Cancel = False
            Else
                e.Cancel = True

            End If
        Else
            e.Cancel = False
        End If
    End Sub
    Public Sub usunodp(ByVal id As Integer, ByVal kod As String)
        Dim dialog As DialogResult = MessageBox.Show( _
            "Czy na pewno chcesz usunąć tę odpowiedź?", _
            "Usuwanie odpowiedzi", _
            MessageBoxButtons.YesNo, _
            MessageBoxIcon.Question)
        If dialog = DialogResult.Yes Then
            ' getURL's reply must be exactly "ok" to count as success.
            Dim odp As String = getURL("/v5/interpelacja_odpowiedz_usun.asp", "id=" & id & "&kod=" & kod)
            If odp = "ok" Then
                ' Both this page and the interpelacje form's browser are refreshed so they agree
                ' after the deletion.
                interpelacje.WebBrowser1.Refresh()
                Me.WebBrowser1.Refresh()
            Else
                MsgBox("Usuwanie odpowiedzi nie powiodło się." & vbCr & "Spróbuj ponownie.")

            End If
        End If
    End Sub
    Private Sub anuluj_wysylanie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles anuluj_wysylanie.Click
        anulacja = True
    End Sub
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        dodaj_zalacznik(1)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If tresc.Text = "" Then
            MsgBox("Uzupełnij treść odpowiedzi i spróbuj ponownie.")
        Else

            ' The reply text is URL-encoded; on "ok" the box is cleared and both this page and the
            ' interpelacje list are reloaded.
            If getURL("/v5/interpelacja_dodaj_odpowiedz.asp", "id=" & iid & "&ikod=" & kod & "&tresc=" & System.Web.HttpUtility.UrlEncode(tresc.Text)) = "ok" Then
                tresc.Text = ""
                otworz_adres()
                interpelacje.otworz_adres()
                MsgBox("Odpowiedź została pomyślnie wysłana.")
            Else
                MsgBox("Wystąpił błąd podczas wysyłania odpowiedzi.")

            End If
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        dodaj_zalacznik(2)
    End Sub
End Class
