' A rich-text note editor for one agenda point, with the note's title and text kept on a server
' and on local disk. nowy_punkt or otworz_zalacznik parses a comma-separated server reply, fills
' the identifying fields and the window caption, then shows the form. zapisz_notatke sends the
' title to the server, takes the note id from the reply, tells the calling window's browser page
' to add or update an attachment entry, and saves the RTF under a per-session folder. The toolbar
' handlers edit the selection's font, alignment and bullets, and Checkit keeps the buttons in step
' with the current selection. The caller must set otwieracz before a save for the page to be
' notified.
Imports System.ComponentModel
Imports System.IO
Imports System.Web

Public Class edytor
    ''' <summary>
    ''' Point id, sent with every save and passed to the page script.
    ''' </summary>
    Dim intPid As Integer = 0
    ''' <summary>
    ''' Zero marks a note the server has not stored yet; after a save it holds the id the server
    ''' returned, which is also the RTF file name.
    ''' </summary>
    Dim intNid As Integer = 0
    ''' <summary>
    ''' Session id, used as the name of the local subfolder that holds this session's notes.
    ''' </summary>
    Dim intSesja As Integer = 0
    ''' <summary>
    ''' Set by any edit to the title or text, and cleared after a file is loaded and after a
    ''' successful save; the closing handler reads it.
    ''' </summary>
    Dim zmiana As Boolean = False
    ''' <summary>
    ''' 1 sends page updates to Form1's browser and 2 to sesjalive's; any other value notifies
    ''' neither.
    ''' </summary>
    Public otwieracz As Integer = 0

    ''' <summary>
    ''' The font boxes are filled from the editor's starting font before the title gets focus.
    ''' </summary>
    Private Sub edytor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadFontSizes()
        LoadFontNames()
        tytul.Focus()
    End Sub

    ''' <summary>
    ''' The prompt appears only when the title and text are both non-empty and there are unsaved
    ''' edits. Both answers leave Cancel False, so the form closes either way, even if the save
    ''' fails its own checks.
    ''' </summary>
    Private Sub zamykanie(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        If rtb.Text <> "" And tytul.Text <> "" And zmiana = True Then
            If MessageBox.Show("Czy chcesz zapisać notatkę przed zamknięciem?", "Zamykanie edytora", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                ' False suppresses the success message, since the window is closing.
                zapisz_notatke(False)
                e.Cancel = False
            Else
                e.Cancel = False
            End If
        End If
    End Sub


    Private Sub LoadFontSizes()
        wypelnij_rozmiary_czcionek(m_size, rtb.Font.Size)
    End Sub

    Private Sub LoadFontNames()
        m_font.Items.Clear()
        ' Every installed font family is listed, and the box then shows the editor's own font
        ' name.
        For Each font As FontFamily In FontFamily.Families
            m_font.Items.Add(font.Name)
        Next
        m_font.Text = rtb.Font.Name
    End Sub

    Private Sub ToggleStyle(ByVal style As FontStyle)
        ' Xor flips just the given bit and keeps the others, e.g. Bold+Italic Xor Bold gives
        ' Italic.
        rtb.SelectionFont = New Font(rtb.SelectionFont, rtb.SelectionFont.Style Xor style)
    End Sub


    Private Sub m_bold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_bold.Click
        rtb.SelectionFont = New Font(rtb.SelectionFont, rtb.SelectionFont.Style Xor FontStyle.Bold)
    End Sub

    Private Sub m_italic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_italic.Click
        rtb.SelectionFont = New Font(rtb.SelectionFont, rtb.SelectionFont.Style Xor FontStyle.Italic)
    End Sub

    Private Sub m_underline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_underline.Click
        rtb.SelectionFont = New Font(rtb.SelectionFont, rtb.SelectionFont.Style Xor FontStyle.Underline)
    End Sub


    Private Sub m_font_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_font.SelectedIndexChanged
        Dim currentFont As Font = rtb.SelectionFont
        ' Only the family changes; size and style come from the current selection font.
        rtb.SelectionFont = New Font(m_font.Text, rtb.SelectionFont.Size, rtb.SelectionFont.Style)
    End Sub

    Private Sub m_size_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_size.SelectedIndexChanged
        ' The selection's bold, italic and underline are kept, as in the two buttons below.
        Dim newSize As Single = CSng(m_size.Text)
        Dim newFamily As FontFamily = rtb.SelectionFont.FontFamily
        rtb.SelectionFont = New Font(newFamily, newSize, rtb.SelectionFont.Style)
    End Sub

    Private Sub m_powieksz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_powieksz.Click
        ' Grows by 4 points with no upper limit, e.g. 12 becomes 16.
        Dim newSize As Single = rtb.SelectionFont.Size + 4
        Dim newFamily As FontFamily = rtb.SelectionFont.FontFamily
        rtb.SelectionFont = New Font(newFamily, newSize, rtb.SelectionFont.Style)
    End Sub

    Private Sub m_pomniejsz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_pomniejsz.Click
        Dim newSize As Single = rtb.SelectionFont.Size - 4
        ' Shrinks by 4 with a floor of 8, e.g. 10 becomes 6 and is then raised to 8.
        If newSize < 8 Then newSize = 8
        Dim newFamily As FontFamily = rtb.SelectionFont.FontFamily
        rtb.SelectionFont = New Font(newFamily, newSize, rtb.SelectionFont.Style)
    End Sub

    Private Sub m_cut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_cut.Click
        rtb.Cut()
    End Sub

    Private Sub m_copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_copy.Click
        rtb.Copy()
    End Sub

    Private Sub m_paste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_paste.Click
        rtb.Paste()
    End Sub

    Private Sub m_undo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_undo.Click
        rtb.Undo()
    End Sub

    Private Sub m_redo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_redo.Click
        rtb.Redo()
    End Sub

    Private Sub m_left_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_left.Click
        rtb.SelectionAlignment = HorizontalAlignment.Left
        Checkit()
    End Sub

    Private Sub m_center_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_center.Click
        rtb.SelectionAlignment = HorizontalAlignment.Center
        Checkit()
    End Sub

    Private Sub m_right_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_right.Click
        rtb.SelectionAlignment = HorizontalAlignment.Right
        Checkit()
    End Sub

    ''' <summary>
    ''' SelectionFont is Nothing when the selection spans several fonts. In that case bold,
    ''' underline and italic are shown unchecked, and the size and font boxes keep their old text.
    ''' </summary>
    Private Sub Checkit()
        If rtb.SelectionAlignment = HorizontalAlignment.Left Then
            m_left.Checked = True
        Else
            m_left.Checked = False
        End If
        If rtb.SelectionAlignment = HorizontalAlignment.Center Then
            m_center.Checked = True
        Else
            m_center.Checked = False
        End If
        If rtb.SelectionAlignment = HorizontalAlignment.Right Then
            m_right.Checked = True
        Else
            m_right.Checked = False
        End If
        If rtb.SelectionFont IsNot Nothing AndAlso rtb.SelectionFont.Bold = True Then
            m_bold.Checked = True
        Else
            m_bold.Checked = False
        End If
        If rtb.SelectionFont IsNot Nothing AndAlso rtb.SelectionFont.Underline = True Then
            m_underline.Checked = True
        Else
            m_underline.Checked = False
        End If
        If rtb.SelectionFont IsNot Nothing AndAlso rtb.SelectionFont.Italic = True Then
            m_italic.Checked = True
        Else
            m_italic.Checked = False
        End If
        If rtb.SelectionBullet = True Then
            m_list.Checked = True
        Else
            m_list.Checked = False
        End If
        If rtb.SelectionFont IsNot Nothing Then
            ' The Single size is converted implicitly to text for the combo box.
            m_size.Text = rtb.SelectionFont.Size
            m_font.Text = rtb.SelectionFont.FontFamily.Name
        End If
    End Sub

    Private Sub rtb_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtb.SelectionChanged
        Checkit()
    End Sub

    Private Sub m_list_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_list.Click
        ' The indent is set before the bullet is toggled, so new bullets use 10 pixels.
        rtb.BulletIndent = 10
        If rtb.SelectionBullet = True Then
            rtb.SelectionBullet = False
            m_list.Checked = False
        Else
            rtb.SelectionBullet = True
            m_list.Checked = True
        End If
    End Sub


    Private Sub m_save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_save.Click
        zapisz_notatke(True)
    End Sub

    Private Function pobierz_punkt(ByVal pid As Integer)
        ' Returns the server's raw reply for the point id.
        Return getURL("/pobierz_punkt.asp", "pid=" & pid)
    End Function

    Private Function pobierz_zalacznik(ByVal zid As Integer)
        ' Returns the server's raw reply for the attachment id.
        Return getURL("/otworz_zalacznik.asp", "zid=" & zid)
    End Function

    Public Sub nowy_punkt(ByVal pid As Integer)
        If IsConnectionAvailable() Then
            Dim punkt As Object = pobierz_punkt(pid)
            ' The reply is expected as session id, session number, day offset, point name and
            ' opening flag. A reply with no comma leaves the form as it was and hidden.
            If InStr(punkt, ",") Then
                Dim dane() As String = Split(punkt, ",")
                Dim sid As String = dane(0)
                Dim nr As String = dane(1)
                Dim dni As Double = dane(2)
                Dim nazwa As String = dane(3)

                Dim otwarcie As Integer = CInt(dane(4))
                ' "###" stands for a comma inside the name, so the Split above does not break it
                ' up.
                If InStr(nazwa, "###") Then nazwa = Replace(nazwa, "###", ",")
                Dim teraz1 As DateTime
                ' The day offset counts from today, e.g. 3 gives the date three days ahead.
                teraz1 = DateAdd("d", dni, Now)
                rtb.Text = ""
                tytul.Text = ""
                intPid = pid
                intSesja = sid
                ' Zero marks the note as new for the next save.
                intNid = 0
                Dim title As Object
                ' A flag of 1 gives a caption with the session number in Roman numerals; any other
                ' value gives only the meeting date.
                If otwarcie = 1 Then
                    title = "Nowa notatka do punktu " & nazwa & " (Sesja nr " & RomanNum(nr) & " z dnia " & FormatDateTime(teraz1, DateFormat.LongDate) & ")"
                Else
                    title = "Nowa notatka do punktu " & nazwa & " (Posiedzenie w dniu " & FormatDateTime(teraz1, DateFormat.LongDate) & ")"
                End If
                Me.Text = title
                Me.Show()
                Exit Sub
            End If
        Else
            MsgBox("Brak połączenia z Internetem." & Chr(10) & "Połącz się z Internetem i spróbuj ponownie.", MsgBoxStyle.Critical, "Brak połączenia z Internetem!")
        End If
    End Sub

    Public Sub otworz_zalacznik(ByVal zid As Integer)
        If IsConnectionAvailable() Then
            ' Fields are 0 session id, 1 point id, 2 note id, 3 session number, 4 day offset, 5
            ' attachment name, 6 point name and 7 opening flag. With fewer than eight fields the
            ' method returns without showing anything.
            Dim zalacznik() As String = Split(pobierz_zalacznik(zid), ",")
            If UBound(zalacznik) < 7 Then Exit Sub
            Dim sid As String = zalacznik(3) 'nr sesji
            Dim dni As Double = CDbl(zalacznik(4)) 'dni
            Dim nazwapunktu As String = zalacznik(6) 'punkt
            Dim nazwazalacznika As String = zalacznik(5) 'nazwa zalacznika
            Dim pid As String = zalacznik(1) 'pid
            Dim nid As String = zalacznik(2) 'nid
            Dim sesja As String = zalacznik(0) 'sid
            Dim otwarcie As Integer = zalacznik(7)
            If InStr(nazwapunktu, "###") Then nazwapunktu = Replace(nazwapunktu, "###", ",")
            If InStr(nazwazalacznika, "###") Then nazwazalacznika = Replace(nazwazalacznika, "###", ",")
            Dim teraz1 As DateTime
            teraz1 = DateAdd("d", dni, Now)
            rtb.Text = ""
            tytul.Text = nazwazalacznika
            intPid = CInt(pid)
            ' The note id becomes the requested attachment id, so a later save updates this note
            ' and overwrites zid.rtf.
            intNid = zid
            intSesja = CInt(sesja)
            ' Reads from the same folder and file name pattern that zapisz_notatke writes to.
            rtb.LoadFile(My.Settings.notatki & "\" & sesja & "\" & zid & ".rtf")
            Dim title As Object
            If otwarcie = 1 Then
                title = "Nowa notatka do punktu " & nazwapunktu & " (Sesja nr " & RomanNum(sid) & " z dnia " & FormatDateTime(teraz1, DateFormat.LongDate) & ")"
            Else
                title = "Nowa notatka do punktu " & nazwapunktu & " (Posiedzenie w dniu " & FormatDateTime(teraz1, DateFormat.LongDate) & ")"
            End If
            Me.Text = title
            Me.Show()
            ' Cleared last, because setting the text and loading the file raised TextChanged;
            ' opening a note alone therefore does not trigger the closing prompt.
            zmiana = False
        Else
            MsgBox("Brak połączenia z Internetem." & Chr(10) & "Połącz się z Internetem i spróbuj ponownie.", MsgBoxStyle.Critical, "Brak połączenia z Internetem!")
        End If
    End Sub

    ''' <summary>
    ''' komunikat decides whether a successful save shows a message.
    ''' </summary>
    Private Sub zapisz_notatke(ByVal komunikat As Boolean)
        Dim bledy As Boolean = False
        Dim tresc As String = rtb.Text
        Dim nazwa As String = tytul.Text
        Dim nid As Integer = 0
        Dim intNamer As Integer = 0
        If intNid = 0 Then
            Randomize()
            intNamer = Int(1000000000 * Rnd())
        End If
        ' Plain text shorter than 5 characters counts as missing. Both checks run, so the user can
        ' get two messages before nothing is sent.
        If tresc.Length < 5 Then
            bledy = True
            MsgBox("Brak tekstu notatki.")
        End If
        If nazwa.Length < 1 Then
            bledy = True
            MsgBox("Brak tytułu notatki.")
        End If
        If bledy = False Then

            Dim xml As String = getURL("/zapisz_notatke.asp", "pid=" & intPid & " &nid=" & intNid & "&nazwa=" & HttpUtility.UrlEncode(nazwa))
            ' On "ok" the reply is split by commas: field 1 is the note id and field 3 is 1 when
            ' this was the note's first save.
            If InStr(xml, "ok") Then
                Dim odpowiedz() As String = Split(xml, ",")
                intNid = odpowiedz(1)
                Dim pierwsze As Integer = odpowiedz(3)
                If pierwsze = 1 Then
                    If otwieracz = 1 Then
                        ' The page script gets the title, the file name, the point id, 7 and the
                        ' note id, as strings.
                        Form1.browser.Document.InvokeScript("dodaj_zalacznik", New String() {(nazwa), (intNid & ".rtf"), intPid, (7), (intNid)})
                    ElseIf otwieracz = 2 Then
                        sesjalive.browser.Document.InvokeScript("dodaj_zalacznik", New String() {(nazwa), (intNid & ".rtf"), intPid, (7), (intNid)})
                    End If
                Else
                    If otwieracz = 1 Then
                        Form1.browser.Document.InvokeScript("aktualizuj_zalacznik", New String() {(nazwa), (intNid & ".rtf"), intPid, (7), (intNid)})
                    ElseIf otwieracz = 2 Then
                        sesjalive.browser.Document.InvokeScript("aktualizuj_zalacznik", New String() {(nazwa), (intNid & ".rtf"), intPid, (7), (intNid)})
                    End If

                End If
                ' The file is written only after the server confirms, so its name uses the
                ' server's id.
                Dim directorypath As String = My.Settings.notatki & "\" & intSesja
                If Not Directory.Exists(directorypath) Then
                    Directory.CreateDirectory(directorypath)
                End If
                rtb.SaveFile(directorypath & "\" & intNid.ToString & ".rtf")
                ' Both flags are cleared so closing right after a save does not prompt again.
                rtb.Modified = False
                zmiana = False
                If komunikat = True Then
                    MsgBox("Zapis zakończony pomyślnie.")
                End If
            ElseIf InStr(xml, "error") Then
                MsgBox("Zapis notatki nie powiódł się. Spróbuj ponownie.")
            End If

        End If

    End Sub

    Private Sub tytul_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tytul.TextChanged
        ' Any change to the title counts as an unsaved edit.
        zmiana = True
    End Sub

    Private Sub rtb_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtb.TextChanged
        ' Any change to the body counts as an unsaved edit, including text set by the code.
        zmiana = True
    End Sub
End Class
