''' <summary>
''' Form1: zadania samego okna głównego - strona startowa, autologowanie, pomoc i informacje
''' o programie, konfigurator, pulpit, aktualizacja, zamykanie programu, ikona w zasobniku
''' i sprawdzanie połączenia z serwerem.
''' </summary>
Partial Public Class Form1

#Region "Glowne"
    Private Sub Form1_Glowne_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TrybDlaNiedowidzącychToolStripMenuItem.Checked = tryb_niewidzacy
        wlaczdzwiek.Checked = graj_dzwiek
        PingPong.Start()
    End Sub

    Private Sub StartToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartToolStripMenuItem.Click
        otworz_info()
    End Sub

    ''' <summary>
    ''' Zapomina zapamiętany klucz: przy następnym uruchomieniu program pyta o login i hasło.
    ''' </summary>
    Private Sub WyłączAutologowanieToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WyłączAutologowanieToolStripMenuItem.Click
        My.Settings.uid = 0
        My.Settings.autoklucz = ""
        My.Settings.Save()
    End Sub

    Private Sub UkryjNarzędziaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UkryjNarzędziaToolStripMenuItem.Click
        wywolaj_skrypt(browser, "hidetoolbox")
    End Sub

    Private Sub KonfiguratorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KonfiguratorToolStripMenuItem.Click
        konfigurator.ShowDialog()
    End Sub

    ''' <summary>
    ''' Pulpit (wersja na tablety) w przeglądarce systemowej.
    ''' </summary>
    Private Sub UruchomPulpitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UruchomPulpitToolStripMenuItem.Click
        Process.Start(My.Settings.api_tablet)
    End Sub

    Private Sub PomocToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PomocToolStripMenuItem.Click
        Process.Start(My.Resources.www_url)
    End Sub

    Private Sub OProgramieToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OProgramieToolStripMenuItem1.Click
        MsgBox(My.Resources.nazwa & " " & wersja_aplikacji & vbCr & My.Resources.www_url, MsgBoxStyle.Information, "O programie")
    End Sub

    ''' <summary>
    ''' Uruchamia program aktualizujący (leży obok ralrero.exe) i zamyka program, żeby można było
    ''' podmienić jego pliki.
    ''' </summary>
    Private Sub wersja_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles wersja.Click
        Process.Start(My.Application.Info.DirectoryPath & "\WindowsApplication1.exe")
        zamykanie_bez_potwierdzenia = True
        Me.Close()
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not zamykanie_bez_potwierdzenia Then
            If MessageBox.Show("Czy na pewno chcesz zamknąć program?", My.Resources.nazwa, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub ZmininalizujDoPaskaZadańToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZmininalizujDoPaskaZadańToolStripMenuItem.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub ZamknijProgramToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZamknijProgramToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Dwuklik ikony w zasobniku przywraca okno.
    ''' </summary>
    Private Sub ni_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ni.MouseDoubleClick
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        Me.Activate()
    End Sub

    ''' <summary>
    ''' Co 30 sekund: czy serwer odpowiada; brak połączenia widać na pasku stanu (w trybie dla
    ''' niedowidzących słychać go raz, gdy połączenie zniknie).
    ''' </summary>
    Private Sub PingPong_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PingPong.Tick
        If IsConnectionAvailable() Then
            spolaczenie.Text = ""
        ElseIf spolaczenie.Text = "" Then
            spolaczenie.Text = "Brak połączenia z internetem"
            If tryb_niewidzacy Then
                My.Computer.Audio.Play(My.Resources.brak_polaczenia_z_internetem, AudioPlayMode.Background)
            End If
        End If
    End Sub
#End Region

End Class
