''' <summary>
''' Form1: interpelacje (licznik nowych), rejestry dokumentów i harmonogram zadań posiedzenia.
''' </summary>
Partial Public Class Form1

    ''' <summary>
    ''' Co minutę sprawdza nowe interpelacje (jak smstimer).
    ''' </summary>
    Private Sub interpelacje_timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles interpelacje_timer.Tick
        sms_timer_tick()
    End Sub

    ''' <summary>
    ''' Prawy przycisk na rejestrze w menu Rejestr: ustawienia rejestru (nazwa, symbol, usunięcie).
    ''' </summary>
    Friend Sub rejestr_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            rejestr_edycja.rejestr_numer = CInt(CType(sender, ToolStripItem).Tag)
            rejestr_edycja.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Harmonogram zadań posiedzenia z menu kontekstowego posiedzenia (Tag = numer posiedzenia).
    ''' </summary>
    Private Sub harmonogram_menu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles harmonogram_menu.Click
        harmonogram.tid = CInt(cmenu_posiedzenia.Tag)
        harmonogram.Show()
    End Sub

End Class
