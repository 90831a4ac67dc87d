Imports System.Diagnostics
Imports System.Runtime.ExceptionServices
Imports System.Windows.Forms
Imports Xunit
Imports ralrero

''' <summary>
''' Zarządzanie kontaktami (okno kontakty i okna, które otwiera: kontakt, grupy kontaktu, grupa,
''' ustawienia grupy, dane logowania, informacje o radnym), wybór adresatów i strony raportów z menu
''' głównego okna, na stand-inie serwera API z danymi startowymi, po zalogowaniu jako sekretarz.
''' </summary>
<Collection("globalne")>
Public Class KontaktyTests
    Inherits Wspolne

    ' kroki w oknach modalnych: warunek na okno i akcja w nim, po kolei
    Private ReadOnly kroki As New Queue(Of KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)))
    ''' <summary>
    ''' Exceptions thrown inside step actions, captured with their stack traces, so that Wykonaj can
    ''' rethrow the first one after its loop ends.
    ''' </summary>
    Private ReadOnly bledy As New List(Of ExceptionDispatchInfo)
    ''' <summary>
    ''' Texts of message boxes handled by Komunikat steps, in the order they appeared.
    ''' </summary>
    Private ReadOnly komunikaty As New List(Of String)
    ''' <summary>
    ''' Counts step actions posted with BeginInvoke that have not finished yet. Wykonaj keeps
    ''' pumping while this is above zero, so a running step is not cut off once the queue is already
    ''' empty.
    ''' </summary>
    Private w_toku As Integer = 0

    Public Sub New(serwer As SerwerApi)
        MyBase.New(serwer)
    End Sub

    ' Okno kontaktów z menu Korespondencja głównego okna.
    Private Shared Function Otworz_kontakty() As kontakty
        ' DoEvents lets the kontakty window finish filling its list before tests select items in
        ' it.
        Okna.Form1.ZarzadzanieKontaktamiV2ToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Return Okna.kontakty
    End Function

    ' Zaznacza na liście kontakt lid w grupie gid.
    Private Shared Sub Zaznacz(k As kontakty, lid As Integer, gid As String)
        For Each pozycja As ListViewItem In k.grupa_lista.Items
            ' Selected is set on every item, so only items with the matching tag and group end up
            ' selected and any earlier selection is cleared. A contact listed in several groups is
            ' selected only under gid.
            pozycja.Selected = CInt(pozycja.Tag) = lid AndAlso pozycja.Group.Name = gid
        Next
    End Sub

    Private Sub W_oknie(Of T As Form)(akcja As Action(Of T))
        ' Queues a step matched by type. The first visible open form that is a T receives the
        ' action, cast back to T.
        kroki.Enqueue(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(Function(f) TypeOf f Is T, Sub(f) akcja(CType(f, T))))
    End Sub

    ' Komunikat (MsgBox, MessageBox) zapamiętany w komunikaty i zamknięty odpowiedzią.
    Private Sub Komunikat(Optional odpowiedz As DialogResult = DialogResult.OK)
        ' The message box is recognised by its runtime type name. Its text is recorded through
        ' Tresc, and setting DialogResult closes the modal box with the given answer.
        kroki.Enqueue(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(
            Function(f) f.GetType().Name = "MessageBoxForm",
            Sub(f)
                komunikaty.Add(Tresc(f))
                f.DialogResult = odpowiedz
            End Sub))
    End Sub

    ' Wykonuje start (który otwiera okno) i zapisane kroki w oknach, które się pojawiają;
    ' okna, na które krok czeka dłużej niż 20 s, zostają zamknięte.
    Private Sub Wykonaj(start As Action)
        ' Measures how long the head step has waited for its window. It restarts each time a step
        ' is taken.
        Dim czas As Stopwatch = Stopwatch.StartNew()
        ' A Windows Forms timer ticks on the UI thread, including inside the message loop of a
        ' modal dialog opened by start or by a step. That is how steps reach windows shown with
        ' ShowDialog.
        Using zegar As New Timer With {.Interval = 100}
            AddHandler zegar.Tick,
                Sub()
                    ' Steps run strictly in order. Each tick, only the head of the queue is tested
                    ' against the open windows.
                    If kroki.Count = 0 Then Return
                    Dim okna As List(Of Form) = Application.OpenForms.Cast(Of Form)().ToList()
                    Dim okno As Form = okna.FirstOrDefault(Function(f) f.Visible AndAlso kroki.Peek().Key(f))
                    If okno Is Nothing Then
                        ' After 20 s with no window for the head step, the remaining steps are
                        ' dropped and every modal window gets Cancel, which unwinds nested
                        ' ShowDialog calls so the test cannot hang.
                        If czas.Elapsed.TotalSeconds < 20 Then Return
                        kroki.Clear()
                        For Each f As Form In okna.Where(Function(x) x.Modal)
                            f.DialogResult = DialogResult.Cancel
                        Next
                        Return
                    End If
                    ' The step is dequeued before its action runs, so the next tick can already
                    ' look for the following step's window, for example a message box the action
                    ' opens.
                    Dim akcja As Action(Of Form) = kroki.Dequeue().Value
                    czas.Restart()
                    w_toku += 1
                    ' poza obsługą zegara: pod Mono zegar nie tyka, dopóki jego obsługa trwa, a akcja
                    ' może otworzyć następne okno modalne
                    okno.BeginInvoke(New MethodInvoker(
                        Sub()
                            Try
                                akcja(okno)
                            Catch ex As Exception
                                ' A failed step clears the remaining steps and cancels its own
                                ' window if it is modal. The captured exception surfaces only
                                ' after the loop.
                                bledy.Add(ExceptionDispatchInfo.Capture(ex))
                                kroki.Clear()
                                If okno.Modal Then okno.DialogResult = DialogResult.Cancel
                            End Try
                            w_toku -= 1
                        End Sub))
                End Sub
            zegar.Start()
            ' start may block inside ShowDialog while the timer drives the steps. Once it returns,
            ' the loop below pumps messages until no step is queued or in progress.
            start()
            ' okno otwarte przez Show: kroki wykonują się, dopóki są
            Do While kroki.Count > 0 OrElse w_toku > 0
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop
            zegar.Stop()
        End Using
        ' Rethrows the first step failure with its original stack trace. Otherwise Assert.Empty
        ' fails if any queued step never found its window.
        If bledy.Count > 0 Then bledy(0).Throw()
        Assert.Empty(kroki)
    End Sub

    <Fact>
    Public Sub NowyKontakt_WithAContactOfAGroupSelected_IsSavedInThatGroup()
        Dim k As kontakty = Otworz_kontakty()
        ' A contact is selected inside group 4, so the new contact must be saved into that group,
        ' as the assertions below check.
        Zaznacz(k, 33, "4")
        W_oknie(Of edycja_kontaktu)(
            Sub(okno)
                Assert.Equal("Dodawanie kontaktu", okno.Text)
                okno.bimie.Text = "Jan"
                okno.bnazwisko.Text = "Kowalczyk"
                okno.bnazwa.Text = "Radny"
                okno.btelefon.Text = "600200300"
                okno.bemail.Text = "jan.kowalczyk@przyklad.pl"
                ' po zapisie program przekazuje kontakt stronie głównego okna, której pod Mono nie ma
                Assert.Throws(Of NullReferenceException)(Sub() okno.Button1.PerformClick())
                ' The test closes the edit window itself after the expected exception.
                okno.Close()
            End Sub)
        Wykonaj(Sub() k.bnowy.PerformClick())

        ' Exactly one list item may carry the new contact's display text, which is surname first.
        Dim nowy As ListViewItem = Assert.Single(k.grupa_lista.Items.Cast(Of ListViewItem)(), Function(p) p.Text = "Kowalczyk Jan")
        Assert.Equal("4", nowy.Group.Name)
        ' The server record is CRLF-joined: "ok", then the fields as typed, and last the group id.
        ' The empty lines are fields the form left blank.
        Assert.Equal(String.Join(vbCrLf, "ok", "Jan", "Kowalczyk", "Radny", "600200300", "", "jan.kowalczyk@przyklad.pl", "", "4"),
                     getURL("/pobierz_kontakt.asp", "id=" & CStr(nowy.Tag)))
    End Sub

    <Fact>
    Public Sub GrupyKontaktu_UntickedGroup_TheContactLeavesIt()
        Dim k As kontakty = Otworz_kontakty()
        Zaznacz(k, 32, "3")
        W_oknie(Of ludzie_grupy)(
            Sub(okno)
                Assert.Equal("Piotr Wiśniewski", okno.adresat.Text)
                ' Group rows in this dialog carry the group id in Tag. Group 4 must start ticked
                ' before it is unticked and saved.
                Dim komisja As ListViewItem = okno.lb.Items.Cast(Of ListViewItem)().Single(Function(p) CStr(p.Tag) = "4")
                Assert.True(komisja.Checked)
                komisja.Checked = False
                okno.OK_Button.PerformClick()
            End Sub)
        ' The save shows a confirmation that is answered with OK and recorded in komunikaty.
        Komunikat()
        Wykonaj(Sub() k.bgrupy_kontaktu.PerformClick())

        Assert.Equal({"Dane zostały pomyślnie zapisane."}, komunikaty)
        ' After saving, contact 32 is listed under group 3 only.
        Assert.Equal({"3"}, k.grupa_lista.Items.Cast(Of ListViewItem)().Where(Function(p) CInt(p.Tag) = 32).Select(Function(p) p.Group.Name))
    End Sub

    <Fact>
    Public Sub EdycjaGrupy_NewNameAndType_AreSaved()
        Dim k As kontakty = Otworz_kontakty()
        Zaznacz(k, 31, "3")
        W_oknie(Of edycja_grupy)(
            Sub(okno)
                Assert.Equal("Rada Miejska", okno.nazwa_grupy.Text)
                Assert.Equal("Rada", okno.typ_grupy.Text)
                okno.nazwa_grupy.Text = "Rada Miejska w Przykładowie"
                okno.typ_grupy.SelectedItem = "Inna"
                okno.OK_Button.PerformClick()
            End Sub)
        Wykonaj(Sub() k.bedytuj_grupe.PerformClick())

        ' The list group keyed "3" takes the new name as its header.
        Assert.Equal("Rada Miejska w Przykładowie", k.grupa_lista.Groups("3").Header)
        ' The server reply is ###-separated: group id, a type field, and then the new name.
        Assert.Equal("3###5###Rada Miejska w Przykładowie", getURL("/pobierz_nazwe_grupy.asp", "gid=3"))
    End Sub

    <Fact>
    Public Sub NowaGrupa_WithMeetings_IsInTheCommitteesMenu_KeepsItsSettings_AndCanBeDeleted()
        Dim k As kontakty = Otworz_kontakty()
        W_oknie(Of nowagrupa)(
            Sub(okno)
                okno.grupa_nazwa.Text = "Komisja Rewizyjna"
                okno.posiedzenia.Checked = True
                okno.posiedzenie_nazwa.Text = "Posiedzenie Komisji Rewizyjnej"
                okno.rejestr.Checked = True
                okno.rejestr_nazwa.Text = "Rejestr opinii"
                okno.schemat.Text = "KR.{nr}.{rok}"
                okno.gtemp.Checked = True
                okno.Button1.PerformClick()
            End Sub)
        ' Saving a group with meetings adds a submenu under menu_komisje. Its settings item
        ' reopens the nowagrupa window in configuration mode.
        Wykonaj(Sub() k.bnowa_grupa.PerformClick())

        Dim grupa As ToolStripMenuItem = Okna.Form1.menu_komisje.DropDownItems.OfType(Of ToolStripMenuItem)().Single(Function(p) p.Text = "Komisja Rewizyjna")
        W_oknie(Of nowagrupa)(
            Sub(okno)
                Assert.Equal("Konfiguracja grupy Komisja Rewizyjna", okno.Text)
                Assert.Equal("Posiedzenie Komisji Rewizyjnej", okno.posiedzenie_nazwa.Text)
                Assert.Equal("KR.{nr}.{rok}", okno.schemat.Text)
                ' dyskutanci was never ticked when the group was created, so it must come back
                ' unticked while the ticked options persist.
                Assert.True(okno.rejestr.Checked AndAlso okno.gtemp.Checked AndAlso Not okno.dyskutanci.Checked)
                okno.usungrupe.PerformClick()
            End Sub)
        ' Deletion produces two messages in this order: a confirmation answered Yes, then the
        ' success notice answered OK.
        Komunikat(DialogResult.Yes)
        Komunikat()
        Wykonaj(Sub() grupa.DropDownItems.OfType(Of ToolStripMenuItem)().Single(Function(p) p.Text = "Ustawienia grupy...").PerformClick())

        Assert.Equal({"Czy na pewno chcesz usunąć grupę Komisja Rewizyjna?", "Grupa została pomyślnie usunięta."}, komunikaty)
        Assert.DoesNotContain(Okna.Form1.menu_komisje.DropDownItems.Cast(Of ToolStripItem)(), Function(p) p.Text = "Komisja Rewizyjna")
    End Sub

    <Fact>
    Public Sub Uprawnienia_ContactWithoutLogin_GetsAnAccountThatSignsIn()
        Dim k As kontakty = Otworz_kontakty()
        ' Contact 33 in group 3 has no login yet, so the dialog opens in create mode with a
        ' suggested login.
        Zaznacz(k, 33, "3")
        Dim haslo As String = Nothing
        W_oknie(Of uprawnienia_globalne)(
            Sub(okno)
                Assert.Equal("Tworzenie danych logowania", okno.adresat.Text)
                Assert.Equal("azielinska", okno.login.Text)
                ' Button2 fills haslo with a generated password, which is read before the other
                ' buttons run. The generated PIN must be four digits. Button3 opens the advanced
                ' permissions window, already titled for this contact, before Button1 saves.
                okno.Button2.PerformClick()
                haslo = okno.haslo.Text
                okno.bt_pin_generuj.PerformClick()
                Assert.Matches("^[0-9]{4}$", okno.tb_pin.Text)
                okno.Button3.PerformClick()
                Assert.Equal("Anna Zielińska - Uprawnienia użytkownika", Okna.uprawnienia_zaawansowane.Text)
                okno.Button1.PerformClick()
            End Sub)
        Komunikat()
        Wykonaj(Sub() k.buprawnienia.PerformClick())

        Assert.Equal({"Dane zostały pomyślnie zapisane."}, komunikaty)
        ' The generated password must be 8 characters long.
        Assert.Equal(8, haslo.Length)
        ' Signs in through the login endpoint with the new credentials. The reply is
        ' CRLF-separated, with the status on the first line and the display name on the fourth.
        Dim odpowiedz() As String = Split(wyslij_zapytanie(apiurl & "/logowanie.asp", "login=azielinska&haslo=" & haslo & "&zapamietaj=0"), vbCrLf)
        Assert.Equal({"OK", "Anna Zielińska"}, {odpowiedz(0), odpowiedz(3)})
    End Sub

    <Fact>
    Public Sub Uprawnienia_LoginOfAnotherUser_ShowsTheReason_AndKeepsIt()
        Dim k As kontakty = Otworz_kontakty()
        Zaznacz(k, 33, "3")
        W_oknie(Of uprawnienia_globalne)(
            Sub(okno)
                ' This login already belongs to another user, so the save fails. The error message
                ' is collected, and a second step for the same dialog type, still open, cancels
                ' it.
                okno.login.Text = "radny"
                okno.haslo.Text = "haslo2024"
                okno.Button1.PerformClick()
            End Sub)
        Komunikat()
        W_oknie(Of uprawnienia_globalne)(Sub(okno) okno.Cancel_Button.PerformClick())
        Wykonaj(Sub() k.buprawnienia.PerformClick())

        ' The error text joins a general failure line and the server's reason, separated by two
        ' line feeds.
        Assert.Equal({"Wystąpił błąd podczas zapisu danych." & vbLf & vbLf & "Login radny ma już inny użytkownik."}, komunikaty)
        ' The sixth line of the permissions reply for contact 32 still holds this login, so the
        ' failed save left it with its owner.
        Assert.Equal("radny", Split(getURL("/v3/pobierz_uprawnienia.asp", "lid=32"), vbCrLf)(5))
    End Sub

    <Fact>
    Public Sub InformacjeORadnym_ShowsAndSavesTheCouncillorsInformation()
        Dim k As kontakty = Otworz_kontakty()
        Zaznacz(k, 32, "3")
        W_oknie(Of Dialog1)(
            Sub(okno)
                Assert.Equal("Poniedziałki 16:00-17:00, pokój 12", okno.txt_dyzur.Text)
                Assert.Equal("Klub Radnych Niezależnych", okno.txt_klub.Text)
                okno.txt_klub.Text = "Klub Radnych Obywatelskich"
                okno.OK_Button.PerformClick()
            End Sub)
        ' Saving takes no message step, so the dialog must close without any message box.
        Wykonaj(Sub() k.binformacje.PerformClick())

        ' The councillor information reply ends with the club field, so EndsWith checks the saved
        ' value.
        Assert.EndsWith(vbCrLf & "Klub Radnych Obywatelskich", getURL("/v11/radny_informacje.asp", "lid=32"))
    End Sub

    <Fact>
    Public Sub Adresaci_FoundContactAndTypedAddress_AreAddedOnce()
        ' adresaci writes the chosen recipients into target. A fresh ListView lets the test read
        ' exactly what was added.
        Dim lista As New ListView
        Okna.adresaci.pokaz_email = True
        Okna.adresaci.target = lista
        W_oknie(Of adresaci)(
            Sub(okno)
                okno.szukaj.Text = "Zielińska"
                ' The search matches two rows and both get selected. The result still holds the
                ' contact once plus the typed address, so the recipient is not duplicated.
                okno.DataGridView1.SelectAll()
                Assert.Equal(2, okno.DataGridView1.SelectedRows.Count)
                okno.nemail.Text = "biuro@przyklad.pl"
                okno.Button1.PerformClick()
            End Sub)
        Wykonaj(Sub() Okna.adresaci.ShowDialog())

        Assert.Equal({"Anna Zielińska", "biuro@przyklad.pl"}, lista.Items.Cast(Of ListViewItem)().Select(Function(p) p.Text))
    End Sub

    <Fact>
    Public Sub Adresaci_SearchWithAWildcardCharacter_FindsNothingInsteadOfFailing()
        Okna.adresaci.pokaz_email = True
        Okna.adresaci.target = New ListView
        W_oknie(Of adresaci)(
            Sub(okno)
                okno.szukaj.Text = "Ziel*ska"
                ' With a * in the search text, the filtered DataView must have zero rows instead
                ' of throwing.
                Assert.Equal(0, CType(okno.DataGridView1.DataSource, System.Data.DataView).Count)
                okno.Close()
            End Sub)
        Wykonaj(Sub() Okna.adresaci.ShowDialog())
    End Sub

    <Fact>
    Public Sub MenuReports_OpenTheUserActivityAndAttendancePages()
        ' Both report items open non-modal windows, so no step queue is needed. The titles of the
        ' open forms show that both pages came up.
        Okna.Form1.AktywnośćUżytkownikówToolStripMenuItem.PerformClick()
        Okna.Form1.raportyobecnosci.PerformClick()

        Dim tytuly = Application.OpenForms.Cast(Of Form)().Select(Function(f) f.Text).ToList()
        Assert.Contains("Aktywność użytkowników", tytuly)
        Assert.Contains("Raporty obecności", tytuly)
    End Sub
End Class
