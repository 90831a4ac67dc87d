' Runs the login window. It takes typed credentials or a stored auto-login key, passes them to
' Class2, and parses the newline-separated reply in zaloguj into shared globals and into which
' menus on Form1, kontakty and sesjalive are visible. Logowanie_Load chooses between auto-login,
' when My.Settings holds a nonzero uid and a non-empty autoklucz, and showing the input fields;
' OK_Click handles manual entry. zaloguj writes those settings back, so a successful reply that
' carries a key enables auto-login next time, while a rejected login clears it. When
' tryb_niewidzacy is set, audio clips replace the message boxes, and TableLayoutPanel2 and Label6
' act as drag handles that move the form.
Imports System.Threading
Public Class Logowanie
    ''' <summary>
    ''' Shared by both sets of drag handlers. It is true only between a MouseDown and a MouseUp on
    ''' the same handle.
    ''' </summary>
    Private drag As Boolean
    ''' <summary>
    ''' Offset of the cursor from the form's top-left corner, taken at MouseDown. It keeps the grab
    ''' point fixed under the cursor while dragging.
    ''' </summary>
    Dim mousex As Integer
    Dim mousey As Integer
    ''' <summary>
    ''' Public so other forms can read it. It starts at 1 and is overwritten by field 21 of a
    ''' successful login reply.
    ''' </summary>
    Public zaproszenia As Integer = 1

    Private Sub Form1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TableLayoutPanel2.MouseDown
        drag = True
        ' Example: with Left 100 and cursor X 130, mousex becomes 30. If the cursor later moves to
        ' 200, MouseMove sets Left to 170.
        mousex = Windows.Forms.Cursor.Position.X - Me.Left
        mousey = Windows.Forms.Cursor.Position.Y - Me.Top
    End Sub
    Private Sub Form1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TableLayoutPanel2.MouseMove

        If drag Then
            Me.Top = Windows.Forms.Cursor.Position.Y - mousey
            Me.Left = Windows.Forms.Cursor.Position.X - mousex
        End If
    End Sub
    Private Sub Form1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TableLayoutPanel2.MouseUp
        drag = False
    End Sub
    ''' <summary>
    ''' Label6 repeats the TableLayoutPanel2 drag logic, so both controls can drag the form.
    ''' </summary>
    Private Sub Form12_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseDown
        drag = True
        mousex = Windows.Forms.Cursor.Position.X - Me.Left
        mousey = Windows.Forms.Cursor.Position.Y - Me.Top
    End Sub
    Private Sub Form12_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove

        If drag Then
            Me.Top = Windows.Forms.Cursor.Position.Y - mousey
            Me.Left = Windows.Forms.Cursor.Position.X - mousex
        End If
    End Sub
    Private Sub Form12_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseUp
        drag = False
    End Sub
    Private Sub zaloguj(logowanie As String)
        ' InStr gives 0 when there is no newline, which counts as False. Only a multi-line reply
        ' is parsed as a login result.
        If InStr(logowanie, vbNewLine) Then
            Dim wynik() As String = Split(logowanie, vbNewLine)
            Dim prawda = wynik(0)
            ' Fields are read by fixed position. A reply starting with OK must have at least 22
            ' lines (indices 0–21), or the reads below throw. Field 2 is never read.
            If (prawda = "OK") Then
                Form1.ZalogujSięToolStripMenuItem.Visible = False
                Dim autoklucz As String = ""
                Dim weryfikacja_konta As Integer = 0
                Dim wersja_tmp As String = wynik(1)
                uzytkownik = wynik(3)
                rada = wynik(4)
                Form1.Text = rada & " - " & My.Resources.nazwa
                Dim kadencja_tmp As String = wynik(5)
                ' Field 5 is split only when it contains a comma. Otherwise kadencja and
                ' kadencja_kod keep their previous values.
                If InStr(kadencja_tmp, ",") Then
                    Dim kadencja_dane() As String = Split(kadencja_tmp, ",")
                    kadencja = kadencja_dane(0)
                    kadencja_kod = kadencja_dane(1)
                End If
                ' Field 6 is not checked for a comma, so it must look like "uid,ukod" or the read
                ' of index 1 fails.
                Dim uid_dane() As String = Split(wynik(6), ",")
                uid = uid_dane(0)
                ukod = uid_dane(1)

                kredyty = wynik(7)
                cena_sms = wynik(8)
                cena_fax = wynik(9)
                cena_email = wynik(10)
                Dim uprawnienia As String = wynik(11)
                rid = wynik(12)
                email_start = wynik(13)
                zarzad = wynik(14)
                ' Assigning the string fields to Integer relies on implicit conversion. A
                ' non-numeric value here throws.
                Dim awatar As Integer = wynik(15)
                Dim w_aktywny As Integer = wynik(16)
                autoklucz = wynik(17)
                uid_new = wynik(18)
                weryfikacja_konta = wynik(19)
                Dim tryb_wyborczy As Integer = wynik(20)
                zaproszenia = wynik(21)

                'uprawnienia poprawka
                If (UBound(wynik) > 21) Then
                    upr_glosowanie = wynik(22)
                End If
                If (UBound(wynik) > 22) Then
                    upr_dyskusja = wynik(23)
                End If
                If (UBound(wynik) > 23) Then
                    upr_sms = wynik(24)
                End If
                If (UBound(wynik) > 24) Then
                    upr_informator = wynik(25)
                End If
                If (UBound(wynik) > 25) Then
                    upr_biplo = wynik(26)
                End If
                If (UBound(wynik) > 26) Then
                    upr_interpelacje = wynik(27)
                End If


                ' Only the value 1 hides the options. Any other number shows them.
                If (tryb_wyborczy = 1) Then
                    pokaz_opcje = False
                Else
                    pokaz_opcje = True
                End If


                ' A non-empty key makes Logowanie_Load auto-login on the next start. An empty key
                ' resets both settings, so the next start shows the login fields.
                If (autoklucz <> "") Then
                    My.Settings.uid = uid
                    My.Settings.autoklucz = autoklucz

                Else
                    My.Settings.uid = 0
                    My.Settings.autoklucz = ""

                End If


                ' Field 11 must hold at least eight comma-separated flags, indices 0 to 7. Fewer
                ' flags throw.
                Dim uprawnienia1() As String = Split(uprawnienia, ",")
                upr_komunikator = uprawnienia1(0)
                upr_komisje = uprawnienia1(1)
                upr_sesje = uprawnienia1(2)
                upr_zarzadzanie = uprawnienia1(3)
                upr_eksport = uprawnienia1(4)
                upr_import = uprawnienia1(5)
                upr_nadawanie_uprawnien = uprawnienia1(6)
                Dim forum_upr As Integer = uprawnienia1(7)
                If (upr_nadawanie_uprawnien = True) Then
                    kontakty.buprawnienia.Visible = True

                Else
                    kontakty.buprawnienia.Visible = False
                End If
                ' This only ever turns the discussion item on. Nothing here hides it when
                ' forum_upr is 0.
                If (forum_upr = 1) Then
                    sesjalive.ModułDyskusjaToolStripMenuItem.Visible = True
                End If

                If upr_informator Then
                    Form1.KomunikatyToolStripMenuItem.Visible = True
                Else
                    Form1.KomunikatyToolStripMenuItem.Visible = False
                End If
                Form1.RepozytoriumToolStripMenuItem.Visible = True
                ' These specific rid values switch individual menu items on or off for that
                ' account.
                If (rid = 3119) Then
                    Form1.BazaDokumentow.Visible = True
                End If
                If (rid = 164) Then
                    Form1.GłosowanieToolStripMenuItem.Visible = False
                    Form1.DyskusjaToolStripMenuItem.Visible = False
                End If
                If (rid = 169) Then
                    sesjalive.sesja_norvitro_dysk.Visible = True
                    sesjalive.sesja_norvitro_pyt.Visible = True
                End If
                If (upr_zarzadzanie = True) Then
                    Form1.kredyty2.Text = kredyty
                    Form1.kredyty1.Visible = True
                    Form1.kredyty2.Visible = True
                    Form1.ToolStripMenuItem1.Visible = True
                Else
                    Form1.ToolStripMenuItem1.Visible = False
                End If

                ' Dots are removed and the two strings are compared character by character, not
                ' numerically. Example: server "2.1.0" and app "2.0.5" give "210" and "205". The
                ' second character has '1' > '0', so StrComp returns 1 and the version label turns
                ' red.
                Dim wersja_serwera = Replace(wersja_tmp, ".", "")
                Dim obecnaws = Replace(wersja_aplikacji, ".", "")
                Dim isversionold = StrComp(wersja_serwera, obecnaws)
                If (isversionold > 0) Then
                    Form1.wersja.Text = String.Format("ralreRo {0} (dostępna aktualizacja)", wersja_aplikacji)
                    Form1.wersja.LinkColor = Color.Red
                    Form1.wersja.VisitedLinkColor = Color.Red
                End If

                Form1.GłosowanieToolStripMenuItem1.Visible = True
                Form1.status_zalogowany.Text = uzytkownik & " (" & uid & ") " & rada & " (" & rid & ")"
                Form1.status_zalogowany.Visible = True
                Form1.rejestr.Visible = True
                Form1.serwer.Visible = True
                Dim server_info As String
                Dim api_wynik As String = api_url
                If InStr(api_wynik, "https") Then
                    api_wynik = Replace(api_wynik, "https://", "") + " via SSL"
                Else
                    api_wynik = Replace(api_wynik, "http://", "")
                End If
                server_info = "Serwer: " + api_wynik

                Form1.serwer.Text = server_info

                ' The group, session and board loaders run only with session rights.
                ' wczytaj_rejestry runs for every successful login. All of them receive the
                ' kadencja parsed above.
                If upr_sesje Then
                    Form1.menu_posiedzenia.Visible = True
                    wczytaj_grupy(kadencja)
                    wczytaj_posiedzenia(kadencja)
                    If zarzad <> 0 Then wczytaj_zarzad_do_menu(kadencja)

                End If
                wczytaj_rejestry(kadencja)

                Form1.menu_ustawienia.Visible = True
                If (upr_komunikator) Then
                    Form1.menu_komunikator.Visible = True
                End If
                ' Only with management rights are contacts loaded and smstimer started.
                If (upr_zarzadzanie) Then
                    Form1.raportyobecnosci.Visible = True
                    Form1.menu_zaproszenia.Visible = True
                    kontakty.wczytaj_kontakty()
                    Form1.smstimer.Enabled = True
                End If
                Form1.otworz_info()
                Form1.StartToolStripMenuItem.Visible = True
                If tryb_niewidzacy Then
                    My.Computer.Audio.Play(My.Resources.witamy_w_systemie_ralreRo, AudioPlayMode.Background)
                End If
                ' The login form closes before intro is shown. intro is shown only when the
                ' verification count from field 19 is below 5.
                Me.Close()
                If (weryfikacja_konta < 5) Then
                    intro.Show()
                End If

            Else
                ' The reply is multi-line but does not start with OK, so any stored auto-login
                ' data is wiped.
                My.Settings.uid = 0
                My.Settings.autoklucz = ""
                If Not tryb_niewidzacy Then
                    MsgBox("Nie wypełniłeś pola login i hasło. Spróbuj ponownie", MsgBoxStyle.Critical, "Błąd logowania!")
                Else
                    My.Computer.Audio.Play(My.Resources.bledny_login_lub_haslo___sprobuj_ponownie, AudioPlayMode.Background)

                End If
            End If
        Else
            ' A single-line reply is treated as a rejection only when it contains "Access denied".
            ' Any other single-line reply just closes the form and leaves the settings untouched.
            If InStr(logowanie, "Access denied") Then
                If Not tryb_niewidzacy Then
                    MsgBox("Błędny login lub hasło. Popraw dane i spróbuj ponownie", MsgBoxStyle.Critical, "Błąd logowania!")
                Else
                    My.Computer.Audio.Play(My.Resources.bledny_login_lub_haslo___sprobuj_ponownie, AudioPlayMode.Background)
                    ' Blocking for four seconds lets the error clip play before
                    ' UsernameTextBox.Focus below fires GotFocus, which starts the login prompt
                    ' clip.
                    Thread.Sleep(4000)
                End If
                My.Settings.uid = 0
                My.Settings.autoklucz = ""

                UsernameTextBox.Text = ""
                PasswordTextBox.Text = ""
                UsernameTextBox.Focus()
            Else
                Me.Close()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Returns an Object holding True. OK_Click and Logowanie_Load compare it with True before any
    ''' login attempt.
    ''' </summary>
    Private Function sprawdz_licencje()
        Dim wynik As Object = True
        Return wynik
    End Function

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        If (sprawdz_licencje() = True) Then
            ' Both fields must be non-empty before Class2 is called. The save checkbox value is
            ' passed along with the credentials.
            If (UsernameTextBox.Text <> "" And PasswordTextBox.Text <> "") Then

                Dim logowanie2 As String = Class2.Zaloguj(UsernameTextBox.Text, PasswordTextBox.Text, save.Checked)
                zaloguj(logowanie2)
            Else
                If Not tryb_niewidzacy Then
                    MsgBox("Nie wypełniłeś pola login i hasło. Spróbuj ponownie", MsgBoxStyle.Critical, "Błąd logowania!")
                Else
                    My.Computer.Audio.Play(My.Resources.bledny_login_lub_haslo___sprobuj_ponownie, AudioPlayMode.Background)

                End If
            End If
        Else
            MessageBox.Show("Błąd licencji lub błędnie ustawiony czas w komputerze.")
        End If

    End Sub

    Public Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Me.Close()
    End Sub

    Private Sub Logowanie_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Auto-login needs both stored values. In that case all input controls are hidden, and the
        ' reply from Class2.autologuj goes through the same zaloguj path as a manual login.
        If (My.Settings.uid <> 0 And My.Settings.autoklucz <> "") And (sprawdz_licencje() = True) Then
            UsernameLabel.Text = "Trwa automatyczne logowanie..."
            UsernameTextBox.Visible = False
            PasswordLabel.Visible = False
            PasswordTextBox.Visible = False
            save.Visible = False
            Button1.Visible = False
            OK.Visible = False
            Cancel.Visible = False

            Dim logowanie2 = Class2.autologuj()

            zaloguj(logowanie2)


        Else

            UsernameLabel.Text = "Login"
            UsernameTextBox.Visible = True
            PasswordLabel.Visible = True
            PasswordTextBox.Visible = True
            save.Visible = True
            OK.Visible = True
            UsernameTextBox.Text = ""

            PasswordTextBox.Text = ""
            Cancel.Visible = True
            ' The form is shown explicitly from its own Load before focusing, so the focus request
            ' reaches a visible text box.
            Me.Show()
            UsernameTextBox.Focus()
        End If

    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on GotFocus. In tryb_niewidzacy mode it empties the box each time it gains focus and
    ''' plays the spoken prompt.
    ''' </summary>
    Private Sub UsernameTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UsernameTextBox.GotFocus
        If tryb_niewidzacy Then
            UsernameTextBox.Text = ""
            My.Computer.Audio.Play(My.Resources.wprowadz_login, AudioPlayMode.Background)

        End If
    End Sub

    Private Sub PasswordTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasswordTextBox.GotFocus
        If tryb_niewidzacy Then
            PasswordTextBox.Text = ""
            My.Computer.Audio.Play(My.Resources.wprowadz_haslo, AudioPlayMode.Background)
        End If
    End Sub

    ''' <summary>
    ''' Moves focus to PictureBox1 whenever the form starts closing, including the closes triggered
    ''' inside zaloguj.
    ''' </summary>
    Private Sub zamykanie(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        PictureBox1.Focus()
    End Sub

    Private Sub UsernameTextBox_TextChanged_1(sender As System.Object, e As System.EventArgs) Handles UsernameTextBox.TextChanged


    End Sub
End Class
