' Shows a full-width strip at the bottom of the primary screen's working area that times a speech.
' One label counts down from czas_wypowiedzi minutes and another counts up from when the form
' loaded. Timer1 refreshes both through aktualizuj_przerwe, and the start and end times are fixed
' once in Load. The strip can be dragged by TableLayoutPanel5 or Label2, which share one drag
' state. Button3 toggles a maximized view with large digits.
Imports System.Runtime.InteropServices
Imports System.Security.Permissions

<ComVisibleAttribute(True), _
PermissionSet(SecurityAction.Demand, Name:="FullTrust")> _
Public Class przemowienie

    ''' <summary>
    ''' 0 means a normal window with a 90-point clock and 1 means maximized with a 200-point clock;
    ''' only Button3 changes it.
    ''' </summary>
    Private maks As Integer = 0
    Dim drag As Boolean
    Dim mousex As Integer
    Dim mousey As Integer
    Public koniec As Date
    Public poczatek As Date
    ''' <summary>
    ''' Read only in Load, so a new length takes effect only if it is set before the form is shown.
    ''' </summary>
    Public czas_wypowiedzi As Integer = 5

    Private Sub Form1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TableLayoutPanel5.MouseDown
        drag = True
        ' Stores the cursor's offset from the form's top-left corner, so MouseMove keeps that
        ' offset while dragging.
        mousex = System.Windows.Forms.Cursor.Position.X - Me.Left
        mousey = System.Windows.Forms.Cursor.Position.Y - Me.Top
    End Sub

    Private Sub Form1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TableLayoutPanel5.MouseMove
        If drag Then
            Me.Top = System.Windows.Forms.Cursor.Position.Y - mousey
            Me.Left = System.Windows.Forms.Cursor.Position.X - mousex
        End If
    End Sub

    Private Sub Form1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TableLayoutPanel5.MouseUp
        drag = False
    End Sub

    Private Sub Form12_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseDown
        drag = True
        mousex = System.Windows.Forms.Cursor.Position.X - Me.Left
        mousey = System.Windows.Forms.Cursor.Position.Y - Me.Top
    End Sub

    Private Sub Form12_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        If drag Then
            Me.Top = System.Windows.Forms.Cursor.Position.Y - mousey
            Me.Left = System.Windows.Forms.Cursor.Position.X - mousex
        End If
    End Sub

    Private Sub Form12_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseUp
        drag = False
    End Sub

    Private Sub przemowienie_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Dim x As Integer = Screen.PrimaryScreen.WorkingArea.Left
        ' Subtracting the designer height from the working area's bottom rests the form on that
        ' bottom edge.
        Dim y As Integer = Screen.PrimaryScreen.WorkingArea.Bottom - Me.Height
        Me.Location = New Point(x, y)

        koniec = DateAdd("n", czas_wypowiedzi, Now)
        poczatek = Now
    End Sub

    Sub aktualizuj_przerwe()
        ' DateDiff with "s" gives whole seconds: roznica is the time remaining and roznica2 the
        ' time elapsed.
        Dim roznica As Integer = DateDiff("s", Now, Koniec)

        Dim roznica2 As Integer = DateDiff("s", Poczatek, Now)

        Dim min As String
        Dim sec As String
        Dim zegarek As String


        If roznica >= 0 Then
            ' Splits the seconds into minutes and seconds and pads each with a zero below 10; for
            ' example, 125 seconds gives th 2 and ts 5, so "02:05".
            Dim th As Double = Int(roznica / 60)
            Dim ts As Double = roznica - th * 60

            If th < 10 Then
                min = "0" & th.ToString
            Else
                min = th
            End If
            If ts < 10 Then
                sec = "0" & ts.ToString
            Else
                sec = ts
            End If

            zegarek = min & ":" & sec

            ' Turns the clock red once fewer than 60 seconds remain.
            If min = "00" Then
                czas.ForeColor = System.Drawing.Color.Red
            Else
                czas.ForeColor = System.Drawing.Color.Black
            End If
            czas.Text = zegarek
        Else
            ' After the deadline, czas keeps the last text it was given, because only the local
            ' string is cleared.
            zegarek = ""
        End If

        If roznica2 >= 0 Then
            Dim th As Double = Int(roznica2 / 60)
            Dim ts As Double = roznica2 - th * 60
            If th < 10 Then
                min = "0" & th.ToString
            Else
                min = th
            End If
            If ts < 10 Then
                sec = "0" & ts.ToString
            Else
                sec = ts
            End If

            zegarek = min & ":" & sec
            licznik2.Text = zegarek

            ' Also shows the elapsed time in the window caption.
            Me.Text = zegarek
        Else
            zegarek = ""
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If maks = 0 Then
            Me.WindowState = FormWindowState.Maximized
            ' Rebuilds the font from the label's current family, so only the size changes between
            ' the two views.
            Dim f As FontFamily = czas.Font.FontFamily
            czas.Font = New Font(f, 200)
            maks = 1
        Else
            Me.WindowState = FormWindowState.Normal
            maks = 0
            Dim f As FontFamily = czas.Font.FontFamily
            czas.Font = New Font(f, 90)
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        aktualizuj_przerwe()
    End Sub
End Class
