''' <summary>
''' Wysyłanie wiadomości e-mail przez serwer do wybranych kontaktów (i wpisanych adresów).
''' Z Informatora (komunikat_dodaj) przychodzą adresaci, tytuł i treść komunikatu.
''' </summary>
Public Class email_new
    ''' <summary>
    ''' The caller sets this flag before showing the form. Load reads it to choose where recipients
    ''' come from, and the Closing handler clears it together with the two fields below.
    ''' </summary>
    Public informator_import As Boolean = False ' czy wiadomość jest wysyłana z Informatora
    Public import_tresc As String = "" ' treść wiadomości z Informatora
    Public import_tytul As String = "" ' tytuł wiadomości z Informatora

    Private Sub email_new_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        email_lv.Items.Clear()
        If informator_import Then
            ' The list was cleared just above, so dodaj_adresatow only drops duplicates within the
            ' Informator list itself, matching on both Tag and text.
            dodaj_adresatow(komunikat_dodaj.email_lv.Items, email_lv)
            tytul.Text = import_tytul
            tresc.Text = import_tresc
        Else
            ' Otherwise the recipients are the groups or contacts selected in the contacts window.
            dodaj_adresatow(kontakty.grupa_lista.SelectedItems, email_lv)
        End If
    End Sub

    Private Sub bAdresaci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bAdresaci.Click
        adresaci.pokaz_email = True
        ' The shared adresaci dialog is pointed at this form's list before it is shown modally.
        adresaci.target = email_lv
        adresaci.ShowDialog()
    End Sub

    Private Sub wyslij_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles wyslij.Click
        If email_lv.Items.Count = 0 Then
            MsgBox("Wybierz adresatów wiadomości")
            ' With no recipients, the user is taken straight to the recipient picker instead of
            ' only being warned.
            bAdresaci.PerformClick()
            Exit Sub
        End If
        If tytul.Text = "" Or tresc.Text = "" Then
            MsgBox("Wpisz tytuł i treść wiadomości.", MsgBoxStyle.Critical, "Błąd")
            Exit Sub
        End If

        ' kontakty mają w Tag swój numer, adresy wpisane ręcznie mają Tag 0
        Dim lidy As New List(Of String)
        Dim emaile As New List(Of String)
        For Each adresat As ListViewItem In email_lv.Items
            ' CInt of a missing Tag gives 0, so such an item is sent as a typed address using its
            ' visible text.
            If CInt(adresat.Tag) <> 0 Then lidy.Add(CStr(adresat.Tag)) Else emaile.Add(adresat.Text)
        Next

        ' Every list item is charged, whether it is a contact or a typed address. For example,
        ' cena_email 2 with 5 recipients gives 10, which is refused if kredyty is 8.
        Dim cena As Integer = cena_email * email_lv.Items.Count
        If cena > kredyty Then
            MsgBox("Brak wystarczających środków na koncie, by wysłać wiadomość!" & vbCr & vbCr & "Koszt wysłania wiadomości: " & cena & " kredytów." & vbCr & "Stan Twojego konta: " & kredyty & " kredytów.", MsgBoxStyle.Critical, "Błąd")
            Exit Sub
        End If
        If MessageBox.Show("Czy na pewno chcesz wysłać wiadomość?" & vbCr & vbCr & "Liczba adresatów: " & email_lv.Items.Count & vbCr & "Koszt wysłania: " & cena & " kredytów", "Wysyłanie wiadomości e-mail", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            ' The comma-joined addresses are URL-encoded as one value, so their commas travel as
            ' %2C. getURL appends uid and ukod. A connection failure returns "error" and falls
            ' into the error branch below.
            Dim odpowiedz As String = getURL("/v7/wyslij_email.asp", "lidy=" & String.Join(",", lidy) & "&emaile=" & Web.HttpUtility.UrlEncode(String.Join(",", emaile)) & "&temat=" & Web.HttpUtility.UrlEncode(tytul.Text) & "&tresc=" & Web.HttpUtility.UrlEncode(tresc.Text))
            If odpowiedz = "ok" Then
                ' The balance on the status bar is refreshed after sending.
                pobierz_kredyty()
                MsgBox("Wiadomość została wysłana pomyślnie", MsgBoxStyle.Information, "Sukces")
                Me.Close()
            Else
                MsgBox("Wystąpił błąd podczas wysyłania wiadomości." & vbCr & "Spróbuj ponownie.", MsgBoxStyle.Critical, "Błąd")
            End If
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    Private Sub UsunAdresata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UsunAdresata.Click
        For Each adresat As ListViewItem In email_lv.SelectedItems
            adresat.Remove()
        Next
    End Sub

    ''' <summary>
    ''' Następne otwarcie zaczyna od czystego formularza.
    ''' </summary>
    Private Sub zamykanie(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Without this reset, a later opening from the contacts window would still load the
        ' Informator recipients and text.
        informator_import = False
        import_tresc = ""
        import_tytul = ""
    End Sub
End Class
