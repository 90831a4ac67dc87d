' Edits or adds a register through server calls. On load, a nonzero rejestr_numer fetches that
' record and fills the name and symbol boxes, while zero starts a blank entry. Saving sends the id
' with the URL-encoded fields, and deleting sends the id with a delete action. On an "ok" reply,
' either one reloads the registers for kadencja and closes the form. rejestr_numer must be set
' before the form is shown.
Imports System.Web

Public Class rejestr_edycja

    Dim numer As Integer = 0

    Property rejestr_numer() As Integer


        Get
            Return numer
        End Get

        Set(ByVal value As Integer)

            numer = value

        End Set
    End Property


    Private Sub rejestr_edycja_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim zapis As Object

        If rejestr_numer <> 0 Then

            zapis = getURL("/pobierz_rejestr.asp", "id=" & CStr(rejestr_numer))

            ' The reply counts as a record only when it contains the "##" separator, with the name
            ' before the symbol: "Finance##F" puts "Finance" in rnazwa and "F" in rsymbol.
            If InStr(zapis, "##") Then
                Dim podziel() As String
                podziel = Split(zapis, "##")

                rnazwa.Text = podziel(0)
                rsymbol.Text = podziel(1)

                Me.Text = "Edycja rejestru"
            Else
                'nie ma takiego rejestru
                rejestr_numer = 0
                Me.Close()
            End If

        Else
            Me.Text = "Dodawanie rejestru"

            rnazwa.Text = ""
            rsymbol.Text = ""

        End If

        rnazwa.Focus()

    End Sub


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' For a new register the id is still zero, so the same call goes out with id=0.
        If getURL("/zapisz_rejestr.asp", "id=" & CStr(rejestr_numer) & "&symbol=" & HttpUtility.UrlEncode(rsymbol.Text) & "&nazwa=" & HttpUtility.UrlEncode(rnazwa.Text)) = "ok" Then
            wczytaj_rejestry(kadencja)
            Me.Close()
        Else
            MsgBox("Zapis nie powiódł się.")
        End If

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If getURL("/zapisz_rejestr.asp", "id=" & CStr(rejestr_numer) & "&akcja=usun") = "ok" Then
            wczytaj_rejestry(kadencja)
            MsgBox("Rejestr został pomyślnie usunięty.")
            Me.Close()
        Else
            MsgBox("Usuwanie nie powiodło się.")
        End If

    End Sub
End Class
