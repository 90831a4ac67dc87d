''' <summary>
''' Shows a countdown for a break. Loading sets koniec to przerwa_ile minutes from now, draws the
''' counter once and sends a start request to /admin/przerwa.asp. Timer1 then redraws the counter on
''' each tick. While time remains, the counter reads mm:ss left; after the end it reads +mm:ss past
''' the end. Closing the form sends ile=0 to the same address.
''' </summary>
Public Class fPrzerwa
    Public koniec As Date

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Call aktualizuj_przerwe()
    End Sub
    Public Sub aktualizuj_przerwe()
        ' Seconds from now until koniec: positive while the break runs, negative once it is over.
        Dim diff_secs As Integer = DateDiff("s", Now(), koniec)
        If diff_secs >= 0 Then
            Dim minut As String
            Dim sekund As String
            Dim time As String
            ' For example, 125 seconds gives mm 2 and ss 5, shown as "02:05".
            Dim mm As Double = Int(diff_secs / 60)
            Dim ss As Double = diff_secs - mm * 60
            If mm < 10 And mm >= 0 Then
                minut = "0" & mm.ToString
            ElseIf mm < 1 Then
                minut = "00"
            Else
                minut = mm
            End If
            If ss < 10 And ss >= 0 Then
                sekund = "0" & ss.ToString
            ElseIf ss < 1 Then
                sekund = "00"
            Else
                sekund = ss
            End If
            time = minut & ":" & sekund
            licznik.Text = time
        Else
            If przerwa_ile = 1 Then
                Label3.Text = przerwa_ile & " minuta"
            Else
                Label3.Text = przerwa_ile & " minut"
            End If
            ' Negating shows the time past the end, so -70 seconds is shown as "+01:10".
            diff_secs = -1 * diff_secs
            Dim minut As String
            Dim sekund As String
            Dim time As String
            Dim mm As Double = Int(diff_secs / 60)
            Dim ss As Double = diff_secs - mm * 60
            If mm < 10 And mm >= 0 Then
                minut = "0" & mm.ToString
            ElseIf mm < 1 Then
                minut = "00"
            Else
                minut = mm
            End If
            If ss < 10 And ss >= 0 Then
                sekund = "0" & ss.ToString
            ElseIf ss < 1 Then
                sekund = "00"
            Else
                sekund = ss
            End If
            time = minut & ":" & sekund
            licznik.Text = "+" & time
        End If

    End Sub

    Private Sub zamykanie(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim txt As String
        txt = getURL("/admin/przerwa.asp", "ile=0&a=" & "koniec")
    End Sub

    Private Sub fPrzerwa_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' koniec must be set before the first redraw.
        koniec = DateAdd("n", przerwa_ile, Now())
        Call aktualizuj_przerwe()
        licznik.Visible = True
        Dim txt As String
        txt = getURL("/admin/przerwa.asp", "ile=" & przerwa_ile & "&a=" & "start")
    End Sub

End Class
