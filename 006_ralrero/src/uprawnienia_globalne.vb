Imports System.Web

''' <summary>
''' A form for editing the login data of the contact in edytowany_kontakt. On load it fetches that
''' contact's record, fills the name and login fields, and closes itself if the reply lacks "ok". It
''' stores lidd and uidd during load, and the save button sends them back with the edited fields, so
''' loading must finish before a save. Other buttons fill a generated password, set tb_pin to a
''' server PIN or the removal marker, and open uprawnienia_zaawansowane for the same contact.
''' </summary>
Public Class uprawnienia_globalne

    ''' <summary>
    ''' Taken from edytowany_kontakt on load and sent as lid on save.
    ''' </summary>
    Public lidd As Integer = 0
    ''' <summary>
    ''' Stays 0 unless the reply's index 8 is loaded. That string is converted to Integer
    ''' implicitly, so it must be numeric.
    ''' </summary>
    Public uidd As Integer = 0
    Public uimie As String = ""
    Public unazwisko As String = ""

    Private Sub uprawnienia_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        lidd = edytowany_kontakt
        uidd = 0

        Dim html As Object = getURL("/v3/pobierz_uprawnienia.asp", "lid=" & edytowany_kontakt)

        ' InStr returns a position, so "ok" anywhere in the reply counts as success.
        If InStr(html, "ok") Then
            ' The reply must have at least ten lines, or indexing below throws
            ' IndexOutOfRangeException.
            Dim zawartosc() As String = Split(html, vbCrLf)
            uimie = zawartosc(2)
            unazwisko = zawartosc(3)

            Dim spis As String() = Split(zawartosc(4), ",")
            Dim llogin As String = zawartosc(5)
            Dim lilogin As String = zawartosc(9)

            Dim limie As String = zawartosc(6)
            Dim lnazwisko As String = zawartosc(7)

            uidd = zawartosc(8)

            ' The login record's own names (indexes 6 and 7) take priority, and the contact's
            ' names (indexes 2 and 3) fill in when they are empty.
            If limie <> "" Then
                imie.Text = limie
            Else
                imie.Text = zawartosc(2)
            End If

            If lnazwisko <> "" Then
                nazwisko.Text = lnazwisko
            Else
                nazwisko.Text = zawartosc(3)
            End If

            ' A non-empty login at index 5 means credentials already exist. Otherwise the
            ' suggested login at index 9 is filled in.
            If llogin <> "" Then
                login.Text = llogin
                adresat.Text = "Edycja danych logowania"

            Else
                login.Text = lilogin

                adresat.Text = "Tworzenie danych logowania"


            End If


        Else
            Try
                Dispose()
                Close()
            Catch ex As Exception

            End Try
        End If


    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim limie As String = imie.Text
        Dim lnazwisko As String = nazwisko.Text
        Dim llogin As String = login.Text
        Dim lhaslo As String = haslo.Text
        Dim luid As Integer = uidd
        Dim llid As Integer = lidd

        If limie = "" Then
            MsgBox("Nie wypełniono poprawnie pola imię.")
            imie.Select()
        ElseIf llogin = "" Then
            MsgBox("Nie wypełniono poprawnie pola login.")
            login.Select()
        ElseIf luid = 0 And lhaslo = "" Then
            MsgBox("Nie wypełniono poprawnie pola hasło.")
            haslo.Select()
        Else
            ' The PIN is sent without URL encoding. It is empty when untouched, "-1" after Usuń,
            ' or the digits returned by the server.
            Dim html As String = getURL("/v4/zapisz_uprawnienia.asp", "lid=" & llid & "&uid2=" & luid & "&imie=" & HttpUtility.UrlEncode(limie) & "&nazwisko=" & HttpUtility.UrlEncode(lnazwisko) & "&login=" & HttpUtility.UrlEncode(llogin) & "&pin=" & tb_pin.Text & "&haslo=" & HttpUtility.UrlEncode(lhaslo))
            ' Any other reply is appended to the error box, so the server's own text reaches the
            ' user.
            If InStr(html, "ok") Then
                MsgBox("Dane zostały pomyślnie zapisane.")
                Try
                    Dispose()
                    Close()
                Catch ex As Exception

                End Try
            Else
                MsgBox("Wystąpił błąd podczas zapisu danych." & vbLf & vbLf & html)
            End If

        End If

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' This only fills the field; nothing reaches the server until Button1 saves it.
        haslo.Text = GenerateString(8)
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        Try
            Dispose()
            Close()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        ' An open instance showing another contact is closed before the With block reassigns it to
        ' this one.
        If uprawnienia_zaawansowane.Visible AndAlso uprawnienia_zaawansowane.uuid <> edytowany_kontakt Then uprawnienia_zaawansowane.Close()

        With uprawnienia_zaawansowane
            .uuid = edytowany_kontakt
            .uimie = uimie
            .unazwisko = unazwisko
            .Show()

        End With

    End Sub

    Private Sub bt_generuj_pin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_pin_generuj.Click
        Dim html As Object = getURL("/v8/generuj_pin_uzytkownika.asp", "")

        ' A non-numeric reply leaves the current PIN unchanged.
        If IsNumeric(html) Then

            tb_pin.Text = html
            ' Removal is offered only once a PIN has been issued.
            bt_pin_usun.Visible = True


        End If

    End Sub

    Private Sub bt_pin_usun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_pin_usun.Click

        ' "-1" is the value sent on save to remove the PIN.
        tb_pin.Text = "-1"
        ' Hiding the button prevents a second removal until a new PIN is generated.
        bt_pin_usun.Visible = False


    End Sub
End Class
