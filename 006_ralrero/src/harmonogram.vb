' Shows a schedule page for the group in tid inside an embedded browser and lets that page's
' script open the task dialog. Closing resets tid, so the caller sets it before each show.
Imports System.Security.Cryptography
Imports ICSharpCode.SharpZipLib.Zip

<System.Runtime.InteropServices.ComVisible(True)>
Public Class harmonogram

    Public tid As Integer = 0
    Private Sub harmonogram_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If tid <> 0 Then
            Randomize()
            ' The random value goes into the lnrnd query value, so each load requests a different
            ' URL.
            Dim losowa As Integer = Int(1000000 * Rnd())
            losowa = CInt(CStr(losowa))

            WebBrowser1.Url = New Uri(apiurl & "/v2/harmonogram.asp?tid=" & tid & " &v=" & wersja_aplikacji & "&ukod=" & ukod & "&kid=" & kadencja & "&uid=" & uid & "&lnrnd=" & losowa)
            ' Page script can call this form's public methods, which needs the ComVisible
            ' attribute above.
            WebBrowser1.ObjectForScripting = Me
        Else
            Me.Close()
        End If
    End Sub
    Private Sub zamykanie(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        tid = 0
    End Sub

#Region "funkcje wywoływane z przeglądarki"
    ''' <summary>
    ''' Called from page script with a task number.
    ''' </summary>
    Public Sub otworz_zadanie(x As Integer)
        zadanie.numer_zadania = x
        zadanie.ShowDialog()
    End Sub
#End Region

    Private Sub NoweZadanieToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NoweZadanieToolStripMenuItem.Click
        zadanie.numer_grupy = tid
        zadanie.ShowDialog()
    End Sub
End Class
