' Builds a comma-separated list of recipient IDs from contacts selected on another form, then, on
' a button click, starts one of three background threads chosen by the selected tab. Each thread
' runs wkhtmltopdf.exe from the application folder to render a server page into a randomly named
' PDF in the Temp folder, waits for it to finish, and opens the result. Tab 0 produces A4 label
' sheets with chosen rows and columns, tab 1 produces single envelope-sized pages, and tab 2
' produces invitation letters. All three depend on adresaci_id, so pobierz_kontakty must run
' before generating.
Imports System.Windows.Forms
Imports System.Diagnostics
Imports System.Web
Public Class korespondencja
    Public watek As System.Threading.Thread
    Public watek4 As System.Threading.Thread
    Public watek5 As System.Threading.Thread
    Dim adresaci_id As String
    ''' <summary>
    ''' A nonzero value set before the form loads fills in the session number and opens the
    ''' invitation tab. Button1 resets it to 0 when an invitation is generated.
    ''' </summary>
    Public posiedzenie_do_zaproszenia As Integer = 0


    Private Sub korespondencja_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Lets the worker threads read TabControl1, rb1 and the text boxes directly from their own
        ' threads.
        Control.CheckForIllegalCrossThreadCalls = False
        email_lv.Clear()
        ' Threads are created once per load, and a Thread object cannot be started twice, so each
        ' kind of printout can be started once per form instance.
        watek = New System.Threading.Thread(AddressOf Me.generuj)
        watek4 = New System.Threading.Thread(AddressOf Me.generuj4)
        watek5 = New System.Threading.Thread(AddressOf Me.generuj5)

        If posiedzenie_do_zaproszenia <> 0 Then
            numer_sesji.Text = posiedzenie_do_zaproszenia
            TabControl1.SelectedIndex = 2
        End If
        zaproszenie.Text = My.Settings.tekst_zaproszenia
        czcionka.Text = My.Settings.zaproszenia_czcionka

    End Sub
    Public Sub pobierz_kontakty()
        ' With nothing selected, the form closes instead of building a recipient list.
        If kontakty.grupa_lista.SelectedItems.Count > 0 Then
            For Each kontakt As Object In kontakty.grupa_lista.SelectedItems
                ' Duplicates are detected by Tag. dodac becomes True when the tag is already
                ' listed, and that contact is then skipped.
                Dim email_odb As Integer = kontakt.tag
                Dim dodac = False
                For Each eo As Object In email_lv.Items
                    If eo.tag = email_odb Then dodac = True : Exit For
                Next
                If dodac = False Then
                    With email_lv.Items.Add(kontakt.Text)
                        .Tag = kontakt.Tag
                        .ImageIndex = 0
                        .tooltiptext = kontakt.text
                    End With
                End If
            Next

            ' The ID list is rebuilt from every row, not just the new ones. For example, tags 12,
            ' 7 and 30 give "12,7,30" once the trailing comma is cut. At least one row exists
            ' here, so the cut never goes below zero length.
            adresaci_id = ""
            For Each kont As Object In email_lv.Items
                adresaci_id = adresaci_id & kont.tag & ","
            Next
            adresaci_id = adresaci_id.Substring(0, Len(adresaci_id) - 1)
        Else
            Me.Close()
        End If
    End Sub
    Private Sub generuj4()
        ' The tab index is sent to the server as typ.
        Dim Typ As Integer = Me.TabControl1.SelectedIndex
        Dim ksuf As Integer
        Dim rnd_part As Integer
        Randomize()
        ' Rnd is in [0,1), so the suffix is 0 to 999999. For example, 0.4213 gives
        ' druk_421300.pdf.
        rnd_part = Int(1000000 * Rnd())
        ksuf = rnd_part


        Dim druk As String = Environment.GetEnvironmentVariable("Temp") & "\druk_" & ksuf & ".pdf"
        Dim szer, wys As Integer

        ' rb1 selects a 220×110 mm page, otherwise 162×114 mm. The same sizes go to wkhtmltopdf
        ' and into the sz and wys query values.
        If rb1.Checked = True Then
            szer = 220 : wys = 110
        Else
            szer = 162 : wys = 114
        End If

        Dim ps As New ProcessStartInfo
        ps.FileName = Application.StartupPath & "\wkhtmltopdf.exe"
        ps.CreateNoWindow = True
        ' Sets the page size with zero margins, then the URL, then the output path in quotes so
        ' spaces in the Temp path survive. Here w and k are fixed at 1.
        Dim parametry As String = "--page-height " & wys & "mm --page-width " & szer & "mm -T 0mm -B 0mm -L 0mm -R 0mm " & api_url & "/etykiety.asp?v=" & wersja_aplikacji & "&sz=" & szer & "&wys=" & wys & "&ukod=" & ukod & "&kop=1&kid=" & kadencja & "&uid=" & uid & "&w=1&k=1&typ=" & Typ & "&lidy=" & adresaci_id & " """ & druk & """"
        ps.Arguments = parametry
        ps.WindowStyle = ProcessWindowStyle.Hidden
        ps.UseShellExecute = True
        ' The form closes before conversion starts, while this thread keeps running.
        Me.Close()
        Dim pr As Process = Process.Start(ps)
        ' Waits until the conversion finishes, so the PDF is complete before it is opened.
        pr.WaitForExit()
        pr.Close()
        Try
            ' Opens the PDF in its associated program, and any failure is shown in a message box.
            Process.Start(druk)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        watek4.Abort()
    End Sub
    Private Sub generuj5()
        Dim Typ As Integer = Me.TabControl1.SelectedIndex
        Dim ksuf As Integer
        Dim rnd_part As Integer
        Randomize()
        rnd_part = Int(1000000 * Rnd())
        ksuf = rnd_part


        Dim druk As String = Environment.GetEnvironmentVariable("Temp") & "\druk_" & ksuf & ".pdf"


        Dim ps As New ProcessStartInfo With {.FileName = Application.StartupPath & "\wkhtmltopdf.exe", .CreateNoWindow = True}
        ' Uses an A4 page, and the row and column counts typed by the user are URL-encoded as w
        ' and k.
        Dim parametry As String = "--page-height 297mm --page-width 210mm -T 0mm -B 0mm -L 0mm -R 0mm " & api_url & "/etykiety.asp?v=" & wersja_aplikacji & "&ukod=" & ukod & "&kid=" & kadencja & "&uid=" & uid & "&w=" & HttpUtility.UrlEncode(wiersze.Text) & "&k=" & HttpUtility.UrlEncode(kolumny.Text) & "&typ=" & Typ & "&lidy=" & adresaci_id & " """ & druk & """"
        ps.Arguments = parametry
        ps.WindowStyle = ProcessWindowStyle.Hidden
        ps.UseShellExecute = True
        Me.Close()

        Dim pr As Process = Process.Start(ps)
        pr.WaitForExit()
        pr.Close()
        Try
            Process.Start(druk)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        watek5.Abort()
    End Sub
    Private Sub generuj()
        Dim Typ As Integer = Me.TabControl1.SelectedIndex
        Dim ksuf As Integer
        Dim rnd_part As Integer
        Randomize()
        rnd_part = Int(1000000 * Rnd())
        ksuf = rnd_part

        Dim druk As String = Environment.GetEnvironmentVariable("Temp") & "\druk_" & ksuf & ".pdf"

        Dim ps As New ProcessStartInfo With {.FileName = Application.StartupPath & "\wkhtmltopdf.exe"}
        ' Calls the print2 page with font, session number and invitation text URL-encoded. No
        ' margin options are passed, so wkhtmltopdf uses its defaults.
        Dim parametry As String = "--page-height 297mm --page-width 210mm " & api_url & "/print2/0?v=" & wersja_aplikacji & "&c=" & HttpUtility.UrlEncode(czcionka.Text) & "&ukod=" & ukod & "&kid=" & kadencja & "&uid=" & uid & "&sn=" & HttpUtility.UrlEncode(numer_sesji.Text) & "&z=" & HttpUtility.UrlEncode(zaproszenie.Text) & "&typ=" & Typ & "&lidy=" & adresaci_id & " """ & druk & """"
        ps.Arguments = parametry
        ps.UseShellExecute = True
        Me.Close()
        Dim pr As Process = Process.Start(ps)
        pr.WaitForExit()
        pr.Close()
        Try
            Process.Start(druk)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        watek.Abort()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' wygen is always True, so only the tab index decides which thread starts.
        Dim wygen As Boolean = True
        Dim tab As Integer = Me.TabControl1.SelectedIndex
        If wygen = True And tab = 0 Then
            watek5.Start()
        ElseIf wygen = True And tab = 2 Then
            ' Stores the invitation text in settings. The font is not saved here.
            My.Settings.tekst_zaproszenia = zaproszenie.Text
            posiedzenie_do_zaproszenia = 0
            watek.Start()
        ElseIf wygen = True And tab = 1 Then
            watek4.Start()
        End If

    End Sub
End Class
