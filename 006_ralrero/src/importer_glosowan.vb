' Creates many votes at once, one for each non-blank line of TextBox1, all under agenda item punkt
' and with the flags and groups the caller sets in the public fields before clicking. Button1
' starts the background worker. DoWork sends one save request per line and reports progress.
' ProgressChanged updates the bar and label. When the worker finishes, the session view is
' reopened in Form1 or sesjalive, depending on otwieracz, and the form closes.
Imports System.ComponentModel
Imports System.Web
Public Class importer_glosowan
    Public otwieracz As Integer = 0
    Public punkt As Integer = 0
    Public grupki As String = ""
    Public zjawne As Integer = 0
    Public zimienne As Integer = 0
    Public zwniosek As Integer = 0

    Private Sub importer_glosowan_focus(sender As Object, e As EventArgs) Handles MyBase.GotFocus
    End Sub

    Private Sub importer_glosowan_closing(sender As Object, e As EventArgs) Handles Me.Closing
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If BackgroundWorker1.IsBusy <> True Then
            ProgressBar1.Visible = True
            BackgroundWorker1.RunWorkerAsync()
        End If
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim total As Integer = 0
        Dim prog As Integer = 0
        Dim tekst As String
        Dim linia(0) As Object
        tekst = TextBox1.Text

        ' Text is split only if it holds a CR: CRLF pairs become single CRs before splitting, so
        ' "a CRLF b" gives "a" and "b". Text separated only by LF stays one line.
        If InStr(tekst, vbCr) Then
            tekst = Replace(tekst, vbCrLf, vbCr)
            linia = Split(tekst, vbCr)
        Else
            ReDim linia(0)
            linia(0) = tekst
        End If

        ' The divisor is the last index, so the final line reports 100%. For three lines, UBound
        ' is 2 and the steps are 0, 50 and 100. For a single line the divisor is forced to 1,
        ' which avoids dividing by zero.
        total = UBound(linia)
        If total = 0 Then total = 1

        For i = 0 To UBound(linia)
            BackgroundWorker1.ReportProgress(Int((i / total) * 100))
            Dim tt As Object = linia(i)
            tt = Trim(tt)
            If tt <> "" Then
                Dim cc As String = tt
                ' With punkt still 0, no request is sent and each non-blank line shows the
                ' missing-subject message instead.
                If Not cc = "" And Not punkt = 0 Then
                    Dim odp As Object = getURL("/v6/zapisz_glosowanie_import.asp", "pkt=" & punkt & "&gid=0&sprawa=" & System.Web.HttpUtility.UrlEncode(cc) & "&wniosek=" & zwniosek & "&j=" & zjawne & "&i=" & zimienne & "&grupy=" & grupki)
                    ' A save counts as successful only when the reply is numeric; that number is
                    ' taken as nowyid.
                    If odp <> "error" And IsNumeric(odp) Then
                        Dim nowyid As Integer = odp
                        If zwniosek = 0 Then
                            If Not otwieracz = 1 Then
                                If otwieracz = 2 Then
                                End If
                            Else
                            End If
                        Else
                            If Not otwieracz = 1 Then
                                If otwieracz = 2 Then
                                End If
                            Else
                            End If
                        End If
                    Else
                        MsgBox("Zapis nie powiódł się.")
                    End If
                Else
                    MsgBox("Nie podałeś tematu głosowania. " & vbCrLf & "Uzupełnij dane i spróbuj ponownie")
                End If
                ' prog counts every non-blank line, failed saves included. The failure message
                ' below therefore appears only when the text held no non-blank line.
                prog = prog + 1
            End If

        Next

        If prog <= 0 Then
            MsgBox("Dodawanie głosowań nie powiodło się.", MsgBoxStyle.OkOnly, "Błąd")
        End If
    End Sub

    Private Sub backgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ProgressBar1.Visible = False
        ' A value of 1 reopens the active session in Form1, and 2 reopens sesjalive's own session.
        ' Any other value just closes the form.
        If otwieracz = 1 Then
            Form1.otworz_posiedzenie(aktywna_sesja)
        Else
            If otwieracz = 2 Then
                sesjalive.otworz_posiedzenie(sesjalive.sesid)
            End If
        End If
        Me.Close()
    End Sub

    Private Sub backgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        status.Text = e.ProgressPercentage.ToString & "%"
        ProgressBar1.Value = e.ProgressPercentage
    End Sub

    Private Sub importer_glosowan_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ProgressBar1.Visible = False
    End Sub
End Class
