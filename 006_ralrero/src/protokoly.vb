' Runs a borderless window that lists meeting protocols in an embedded web page and uploads files
' chosen by the user to the server. Either of the two add buttons opens a file dialog, checks size
' and extension, then starts an asynchronous WebClient upload with a type code of 1 or 2. The
' shared flags wysylanie and anulacja carry the upload state across the click handlers, the
' progress and completion callbacks, and the closing check. wysylam keeps the buttons and progress
' bar in step with those flags, and a finished upload reloads the page. The page's scripts can
' call back into the form's public methods.
Imports System.IO
Partial Public Class protokoly
    ''' <summary>
    ''' Sent as sid to both the upload endpoint and the page URL.
    ''' </summary>
    Public numer_posiedzenia As Integer = 0
    ''' <summary>
    ''' Drag state shared by the TableLayoutPanel2 and Label6 handlers, which move the form because
    ''' it has no title bar to drag.
    ''' </summary>
    Dim drag As Boolean
    Dim mousex As Integer
    Dim mousey As Integer
    Public plik As String = ""
    ''' <summary>
    ''' True from the start of an upload until its completion callback, so only one upload runs at a
    ''' time.
    ''' </summary>
    Dim wysylanie As Boolean = False
    Dim wc As Net.WebClient
    ''' <summary>
    ''' A cancel request that is acted on only in the progress callback, where CancelAsync is called
    ''' on wc.
    ''' </summary>
    Dim anulacja As Boolean = False
    ''' <summary>
    ''' 1 sends a protocol from OK_Button and 2 an attachment from Button2; it sets the t query
    ''' value and which button wysylam relabels.
    ''' </summary>
    Dim typ As Integer = 1


    Private Sub Form1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TableLayoutPanel2.MouseDown
        drag = True
        ' Stores the cursor's offset from the form's corner. With the cursor at X=500 and
        ' Left=420, the offset is 80, so moving the cursor to 600 puts Left at 520.
        mousex = Windows.Forms.Cursor.Position.X - Me.Left
        mousey = Windows.Forms.Cursor.Position.Y - Me.Top
    End Sub

    Private Sub Form1_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TableLayoutPanel2.MouseMove
        If drag Then
            Me.Top = Windows.Forms.Cursor.Position.Y - mousey
            Me.Left = Windows.Forms.Cursor.Position.X - mousex
        End If
    End Sub

    Private Sub Form1_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TableLayoutPanel2.MouseUp
        drag = False
    End Sub

    Private Sub Form12_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseDown
        drag = True
        mousex = Windows.Forms.Cursor.Position.X - Me.Left
        mousey = Windows.Forms.Cursor.Position.Y - Me.Top
    End Sub

    Private Sub Form12_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove
        If drag Then
            Me.Top = Windows.Forms.Cursor.Position.Y - mousey
            Me.Left = Windows.Forms.Cursor.Position.X - mousex
        End If
    End Sub

    Private Sub Form12_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseUp
        drag = False
    End Sub
    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click

        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        ' While an upload runs, this button is labelled as a cancel button, so a second click only
        ' sets the cancel request.
        If wysylanie = False Then
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                typ = 1
                For Each Path As String In OpenFileDialog1.FileNames
                    Dim filename As String = LCase(IO.Path.GetFileName(Path))

                    Dim oFileInfo As New IO.FileInfo(Path)

                    ' The limit is 50,000,000 bytes, so a 52,428,800-byte file (50 MiB) is still
                    ' rejected.
                    If oFileInfo.Length > 50000000 Then
                        MsgBox("Plik jest za duży. Maksymalna wielkość przesyłanego pliku to 50MB")

                    Else

                        ' Only the lower-cased name's extension is checked, so "plan.company.pdf"
                        ' is sent.
                        If Array.IndexOf(New String() {".exe", ".asp", ".com", ".zip", ".rar"}, IO.Path.GetExtension(filename)) = -1 Then
                            If wysylanie = False Then
                                Try
                                    wc = New System.Net.WebClient
                                    AddHandler wc.UploadProgressChanged, AddressOf OnDownloadProgressChanged
                                    AddHandler wc.UploadFileCompleted, AddressOf OnFileDownloadCompleted
                                    pb1.Visible = True

                                    ' The call returns at once, and the result comes back through
                                    ' the two handlers added above. The query carries the type,
                                    ' session and user values.
                                    wc.UploadFileAsync(New Uri(api_url & "/admin/wyslij_protokol.asp?t=" & typ & "&sid=" & numer_posiedzenia & "&uid=" & uid & "&ukod=" & ukod), Path)
                                    wysylanie = True
                                    wysylam()

                                Catch ex As Exception
                                    MsgBox("Wystąpił błąd podczas przesyłania pliku." & vbCrLf & "Spróbuj ponownie." & vbCrLf & ex.ToString)
                                    wysylanie = False
                                End Try
                            Else
                                ' This is reached for the second and later files of one selection,
                                ' because the first file has already set wysylanie. It marks the
                                ' running upload for cancellation.
                                anulacja = True
                            End If
                        Else
                            MsgBox("Niedozowolony typ załącznika.")
                        End If
                    End If
                Next
            End If
        Else
            anulacja = True
        End If
    End Sub

    Private Sub zamykanie(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If wysylanie Then
            ' vbDefaultButton1 is 0, so the sum equals vbYes (6), which matches DialogResult.Yes.
            If MessageBox.Show("Czy na pewno chcesz przerwać wysyłanie pliku?", "Anulowanie transferu", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = (vbYes + vbDefaultButton1) Then
                anulacja = True
                ' The form closes at once. The cancel flag is only read by a later progress event.
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If
    End Sub


    Private Sub OnDownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.UploadProgressChangedEventArgs)

        ' TotalFileSize and BytesDownloaded are never used. Only ProgressPercentage drives the
        ' bar.
        Dim TotalFileSize As Int64 = e.TotalBytesToReceive
        Dim BytesDownloaded As Int64 = e.BytesReceived
        Dim PercentDone As Int32 = e.ProgressPercentage

        pb1.Value = PercentDone

        If anulacja Then
            ' CancelAsync makes the completion callback fire with Cancelled set, and that callback
            ' resets the flags.
            wc.CancelAsync()
        End If
        Exit Sub
    End Sub

    Private Sub OnFileDownloadCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        ' All three outcomes clear both flags and restore the buttons. Only a successful upload
        ' reloads the page so it can show the new file.
        If e.Cancelled Then
            anulacja = False
            wysylanie = False
            wysylam()

        Else
            If (e.Error IsNot Nothing) Then
                anulacja = False
                wysylanie = False
                MsgBox("Wystąpił błąd podczas przekazywania pliku - " + e.Error.Message, Title:="Wystąpił błąd")
                wysylam()
            Else

                anulacja = False
                wysylanie = False
                wysylam()
                otworz_adres()
            End If
        End If
    End Sub
    Sub otworz_url(ByVal x)
        Dim adres As String = CStr(x)
        ' Only absolute http or https addresses, in any letter case, are passed to the shell.
        ' Anything else the page sends is ignored.
        If adres IsNot Nothing AndAlso (adres.StartsWith("http://", StringComparison.OrdinalIgnoreCase) OrElse adres.StartsWith("https://", StringComparison.OrdinalIgnoreCase)) Then
            Process.Start(adres)
        End If
    End Sub
    Private Sub wysylam()
        If wysylanie = True Then
            Cancel_Button.Enabled = False
            ' typ decides which button becomes the cancel button, so typ must be set before the
            ' upload starts.
            If typ = 1 Then OK_Button.Text = "Anuluj wysyłanie" Else Button2.Text = "Anuluj wysyłanie"
        Else
            Cancel_Button.Enabled = True
            If typ = 1 Then OK_Button.Text = "Dodaj protokół..." Else Button2.Text = "Dodaj załącznik..."
            ' Resetting the bar here means the next upload starts from zero.
            pb1.Value = 0
            pb1.Visible = False
        End If
    End Sub


    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        If wysylanie = False Then
            If OpenFileDialog2.ShowDialog() = Windows.Forms.DialogResult.OK Then
                typ = 2
                For Each Path As String In OpenFileDialog2.FileNames
                    Dim filename As String = LCase(IO.Path.GetFileName(Path))

                    Dim oFileInfo As New IO.FileInfo(Path)

                    If oFileInfo.Length > 50000000 Then
                        MsgBox("Plik jest za duży. Maksymalna wielkość przesyłanego pliku to 50MB")

                    Else

                        If Array.IndexOf(New String() {".exe", ".asp", ".com", ".zip", ".rar"}, IO.Path.GetExtension(filename)) = -1 Then
                            If wysylanie = False Then
                                Try
                                    wc = New System.Net.WebClient
                                    AddHandler wc.UploadProgressChanged, AddressOf OnDownloadProgressChanged
                                    AddHandler wc.UploadFileCompleted, AddressOf OnFileDownloadCompleted
                                    pb1.Visible = True

                                    wc.UploadFileAsync(New Uri(api_url & "/admin/wyslij_protokol.asp?t=" & typ & "&sid=" & numer_posiedzenia & "&uid=" & uid & "&ukod=" & ukod), Path)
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
        Else
            anulacja = True
        End If
    End Sub

    ''' <summary>
    ''' The new name is taken from the page: y fills the text box, and x and pk are passed on before
    ''' the dialog opens modally.
    ''' </summary>
    Public Sub zmien_nazwe(ByVal x, ByVal y, ByVal pk)
        protokol_nazwa.TextBox1.Text = y
        protokol_nazwa.numer_zalacznika = x
        protokol_nazwa.kod_zalacznika = pk
        protokol_nazwa.ShowDialog()
    End Sub


    Sub otworz_adres()
        Randomize()
        ' Rnd gives a value in [0,1), so nrrnd is between 0 and 999999, and 0.4213 gives 421300.
        ' Sending it as lnrnd makes each URL different, which stops a cached page from being
        ' shown.
        Dim nrrnd As Integer = CInt(Int(1000000 * Rnd()))
        WebBrowser1.Visible = True

        Dim Address = apiurl & "/v4/protokol.asp?sid=" & numer_posiedzenia & "&v=" & wersja_aplikacji & "&ukod=" & ukod & "&kid=" & kadencja & "&uid=" & uid & "&lnrnd=" & nrrnd
        WebBrowser1.Url = New Uri(Address)

        WebBrowser1.Select()
        Exit Sub


    End Sub
    Private Sub protokoly_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Exposes this form's public members to page script as window.external. It has to be set
        ' before the first navigation in the next call.
        WebBrowser1.ObjectForScripting() = Me
        otworz_adres()
    End Sub

    Private Sub OpenFileDialog2_FileOk(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog2.FileOk

    End Sub
End Class
