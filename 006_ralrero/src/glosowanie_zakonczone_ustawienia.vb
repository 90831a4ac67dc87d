''' <summary>
''' Loads a finished vote, chosen by the caller through glosowanie_id before the form loads, and
''' lets the user save a new subject for it. On load the server reply gives the subject, end time
''' and wkod. The save button sends the id, the edited subject and that same wkod back. The form
''' closes only on success.
''' </summary>
Public Class glosowanie_zakonczone_ustawienia
    Public otwieracz As Integer = 0
    Public punkt As Integer = 0
    Public glosowanie_id As Integer = 0
    Public wkod As String

    Private Sub glosowanie_zakonczone_ustawienia_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Not glosowanie_id = 0 Then
            Dim result As String = getURL("/v10/otworz_glosowanie_zakonczone.asp", "gid=" & glosowanie_id)
            If InStr(result, "error") = 0 Then
                Dim linia() As String = Split(result, vbCrLf)
                nazwa.Text = linia(0)
                czas_zakonczenia.Text = linia(1)
                wkod = linia(2)
            Else
                MsgBox("Nie znaleziono głosowania.", 16, "Wystąpił błąd")
                Me.Close()
            End If
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If nazwa.Text <> "" And Not glosowanie_id = 0 Then

            Select Case getURL("/v10/zapisz_glosowanie_zakonczone.asp", "gid=" & glosowanie_id & "&sprawa=" & System.Web.HttpUtility.UrlEncode(nazwa.Text) & "&wkod=" & wkod)
                ' Only an exact "ok" reply counts as saved; any other text keeps the form open.
                Case "ok"
                    Me.Close()
                Case Else
                    MsgBox("Zapis nie powiódł się.")
            End Select
        Else
            MsgBox("Nie podałeś tematu głosowania. " & vbCrLf & "Uzupełnij dane i spróbuj ponownie")
        End If
    End Sub
End Class
