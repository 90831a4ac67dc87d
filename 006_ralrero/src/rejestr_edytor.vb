' A Windows Forms editor for one entry, loaded from and saved to a web server through getURL. The
' checkbox handlers show or hide the date panels, and the toolbar handlers change the formatting
' of the selection in rtb. Checkit then copies the selection's state back onto the toolbar
' buttons. On Load, a non-zero dokument_numer makes the form fetch a delimited reply and fill the
' fields from it. Button1 sends the fields back as a query string and, on a numeric reply,
' refreshes rejestr_uchwal.webrejestr and closes.
Imports System.Web
Public Class rejestr_edytor
    ''' <summary>
    ''' Read by Load, so the caller must set it before the form is shown; it is also sent as id when
    ''' saving.
    ''' </summary>
    Public dokument_numer As Integer = 0
    ''' <summary>
    ''' Filled from the second field of the loaded reply and sent back as rejestr; it stays 0 when
    ''' nothing was loaded.
    ''' </summary>
    Public numer_rejestru As Integer = 0

    ''' <summary>
    ''' The panel's visibility follows the checkbox, so setting Checked from code also shows or
    ''' hides the panel.
    ''' </summary>
    Private Sub ch_terminy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ch_terminy.CheckedChanged
        If ch_terminy.Checked Then
            Me.terminy.Visible = True
        Else
            Me.terminy.Visible = False
        End If
    End Sub

    Private Sub ch_dataogloszenia_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ch_dataogloszenia.CheckedChanged
        If ch_dataogloszenia.Checked Then
            Me.dataogloszenia.Visible = True
        Else
            Me.dataogloszenia.Visible = False
        End If
    End Sub

    Private Sub LoadFontNames()

        m_font.Items.Clear()
        For Each family As FontFamily In FontFamily.Families
            m_font.Items.Add(family.Name)
        Next
        ' The box starts with the control's base font rather than the font of the selection.
        m_font.Text = rtb.Font.Name

    End Sub
    Private Sub ToggleStyle(ByVal style As FontStyle)

        rtb.SelectionFont = New Font(rtb.SelectionFont, rtb.SelectionFont.Style Xor style)

    End Sub
    Private Sub m_bold_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_bold.Click

        ' Xor flips only the bold bit. Bold|Italic Xor Bold gives Italic, so pressing twice
        ' restores the original style.
        rtb.SelectionFont = New Font(rtb.SelectionFont, rtb.SelectionFont.Style Xor FontStyle.Bold)

    End Sub
    Private Sub m_italic_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_italic.Click

        rtb.SelectionFont = New Font(rtb.SelectionFont, rtb.SelectionFont.Style Xor FontStyle.Italic)

    End Sub
    Private Sub m_underline_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_underline.Click

        rtb.SelectionFont = New Font(rtb.SelectionFont, rtb.SelectionFont.Style Xor FontStyle.Underline)

    End Sub
    Private Sub m_font_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_font.SelectedIndexChanged

        Dim cur_font As Font = rtb.SelectionFont
        ' Only the family changes, looked up by the name in the box; size and style come from the
        ' current selection.
        rtb.SelectionFont = New Font(m_font.Text, rtb.SelectionFont.Size, rtb.SelectionFont.Style)

    End Sub
    Private Sub m_size_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_size.SelectedIndexChanged

        ' CSng parses the box text, so "12" gives 12 points.
        Dim size As Single = CSng(m_size.Text)
        Dim cur_fontfamily As FontFamily = rtb.SelectionFont.FontFamily
        ' Family and style carry over; only the size changes.
        rtb.SelectionFont = New Font(cur_fontfamily, size, rtb.SelectionFont.Style)

    End Sub
    Private Sub m_powieksz_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_powieksz.Click

        ' Each click adds 4 points, so 10 becomes 14.
        Dim size As Single = rtb.SelectionFont.Size + 4
        Dim cur_fontfamily As FontFamily = rtb.SelectionFont.FontFamily
        rtb.SelectionFont = New Font(cur_fontfamily, size, rtb.SelectionFont.Style)

    End Sub
    Private Sub m_pomniejsz_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_pomniejsz.Click

        Dim size As Single = rtb.SelectionFont.Size - 4
        ' Sizes never go below 8. At 10, 10 - 4 = 6 is raised to 8; at 9, 5 is also raised to 8.
        If size < 8 Then
            size = 8
        End If
        Dim cur_fontfamily As FontFamily = rtb.SelectionFont.FontFamily
        rtb.SelectionFont = New Font(cur_fontfamily, size, rtb.SelectionFont.Style)

    End Sub
    Private Sub m_cut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_cut.Click

        rtb.Cut()

    End Sub
    Private Sub m_copy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_copy.Click

        rtb.Copy()

    End Sub
    Private Sub m_paste_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_paste.Click

        rtb.Paste()

    End Sub
    Private Sub m_undo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_undo.Click

        rtb.Undo()

    End Sub
    Private Sub m_redo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_redo.Click

        rtb.Redo()

    End Sub
    Private Sub m_left_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_left.Click

        ' Checkit runs afterwards so that only the button for the new alignment stays checked.
        rtb.SelectionAlignment = HorizontalAlignment.Left
        Checkit()

    End Sub
    Private Sub m_center_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_center.Click

        rtb.SelectionAlignment = HorizontalAlignment.Center
        Checkit()

    End Sub
    Private Sub m_right_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_right.Click

        rtb.SelectionAlignment = HorizontalAlignment.Right
        Checkit()

    End Sub
    ''' <summary>
    ''' Each button's Checked state tracks one property of the selection. SelectionFont is Nothing
    ''' when the selection spans several fonts, so the font checks clear bold, italic and underline
    ''' in that case and leave the size and font boxes as they were.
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
        If rtb.SelectionFont IsNot Nothing AndAlso rtb.SelectionFont.Bold Then
            m_bold.Checked = True
        Else
            m_bold.Checked = False
        End If
        If rtb.SelectionFont IsNot Nothing AndAlso rtb.SelectionFont.Underline Then
            m_underline.Checked = True
        Else
            m_underline.Checked = False
        End If
        If rtb.SelectionFont IsNot Nothing AndAlso rtb.SelectionFont.Italic Then
            m_italic.Checked = True
        Else
            m_italic.Checked = False
        End If
        If rtb.SelectionBullet Then
            m_list.Checked = True
        Else
            m_list.Checked = False
        End If
        If rtb.SelectionFont IsNot Nothing Then
            m_size.Text = rtb.SelectionFont.Size
            m_font.Text = rtb.SelectionFont.FontFamily.Name
        End If

    End Sub
    ''' <summary>
    ''' Runs on every caret or selection move, which keeps the toolbar in step while the user types.
    ''' </summary>
    Private Sub rtb_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rtb.SelectionChanged

        Checkit()

    End Sub
    Private Sub m_list_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_list.Click

        ' The indent is set on every click, before the bullet is toggled, so new bullets always
        ' use 10.
        rtb.BulletIndent = 10
        ' The bullet state of the selection is flipped, and the button is set directly to match.
        If rtb.SelectionBullet Then
            rtb.SelectionBullet = False
            m_list.Checked = False
        Else
            rtb.SelectionBullet = True
            m_list.Checked = True
        End If

    End Sub
    Private Sub m_save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_save.Click

    End Sub
    Private Sub rejestr_edytor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Only the first tab page is kept; the rest of the form is used with that single page.
        If TabControl1.TabPages.Count > 1 Then
            TabControl1.TabPages.Remove(TabControl1.TabPages(1))
        End If

        ' wpisywanie nowego rejestru uchwal
        Me.tytul.Focus()

        ' A non-zero Integer counts as True here, so 0 leaves the form blank for a new entry.
        If Me.dokument_numer Then
            ' The reply is either the text "error" or the fields joined by the delimiter used
            ' below.
            Dim zmienna = getURL("/v2/otworz_akt.asp", "id=" & Me.dokument_numer)

            If zmienna <> "error" Then
                ' The fields come in a fixed order (0 numer, 1 numer_rejestru, 2 tytul, 3
                ' podstawa, 4 and 6 flags, 5, 7 and 8 dates, 9 uwagi), so the reply needs at least
                ' ten parts.
                Dim dane As Array = Split(zmienna, "##$%#$")
                Me.numer_rejestru = dane(1)
                Me.numer.Text = dane(0)
                Me.tytul.Text = dane(2)
                Me.Text = dane(2) & " - ustawienia dokumentu"
                Me.podstawa.Text = dane(3)
                ' A flag of 1 ticks the checkbox; any other value leaves it unticked and the panel
                ' hidden.
                If dane(4) = 1 Then
                    Me.ch_dataogloszenia.Checked = True
                    Me.dataogloszenia.Visible = True
                End If
                ' Text that is not a date is skipped, and the control keeps its default value.
                If IsDate(dane(5)) Then
                    Me.dataogloszenia.Text = dane(5)
                End If
                If dane(6) = 1 Then
                    Me.ch_terminy.Checked = True
                    Me.terminy.Visible = True
                    ' The two terminy dates are read only when their flag is 1.
                    If IsDate(dane(7)) Then
                        Me.terminod.Text = dane(7)
                    End If
                    If IsDate(dane(8)) Then
                        Me.termindo.Text = dane(8)
                    End If

                End If
                Me.uwagi.Text = dane(9)

            Else
                ' A failed fetch closes the editor without showing it filled.
                Me.Close()
            End If


        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Each checkbox becomes 0 or 1 for the og and ob parameters.
        Dim data_ogloszenia As Integer = 0
        Dim data_obowiazywania As Integer = 0

        If Me.ch_dataogloszenia.Checked Then
            data_ogloszenia = 1
        End If

        If Me.ch_terminy.Checked Then
            data_obowiazywania = 1
        End If

        ' Only tytul is checked before sending.
        If Me.tytul.Text <> "" Then
            ' The numer, uwagi and podstawa text is UrlEncoded. The three date texts and the
            ' numeric values are added as they stand. For a new entry, id=0 and rejestr=0 are
            ' sent.
            Dim zapisano = getURL("/v2/zapisz_w_rejestrze.asp", "id=" & Me.dokument_numer & "&rejestr=" & Me.numer_rejestru & "&numer=" & HttpUtility.UrlEncode(Me.numer.Text) & "&og=" & data_ogloszenia & "&ob=" & data_obowiazywania & "&uwagi=" & HttpUtility.UrlEncode(Me.uwagi.Text) & "&tod=" & Me.terminod.Text & "&tdo=" & Me.termindo.Text & "&dog=" & Me.dataogloszenia.Text & "&podstawa=" & HttpUtility.UrlEncode(Me.podstawa.Text))

            ' Success needs a reply that is not "error" and is numeric. Any other reply shows the
            ' failure message and keeps the form open, so the user can try again.
            If zapisano <> "error" And IsNumeric(zapisano) Then
                ' The list on the other form is reloaded so that it shows the saved entry.
                rejestr_uchwal.webrejestr.Refresh()
                MsgBox("Zapis zakończony sukcesem.")
                Me.Close()
            Else
                MsgBox("Zapis nie powiódł się.")
            End If


        Else
            MsgBox("Nie wypełniłeś wszystkich wymaganych pól. " & vbNewLine & "Wymagane pola to tytuł oraz treść dokumentu." & vbNewLine & "Uzupełnij dane i spróbuj ponownie")
        End If

    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click

        ' The sign is added after the last character of the whole text, not at the caret.
        Me.rtb.Text = Me.rtb.Text & "§"

    End Sub
End Class
