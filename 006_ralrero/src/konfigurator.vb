''' <summary>
''' Konfigurator: ustawienia programu, których nie zmienia żadne inne okno (adres serwera i pulpitu,
''' folder załączników, poczta, czcionki, głosowanie, kamery, Dicentis, vMix).
''' </summary>
Public Class konfigurator

    ' w kolejności z ustawień programu (My.Settings)
    Private ReadOnly ustawienia() As String = {"zalaczniki", "sound", "zaproszenia_czcionka", "naglowek_czcionka", "api_url", "wczas",
        "smtp_server", "smtp_port", "smtp_login", "smtp_haslo", "smtp_email", "smtp_reply", "api_tablet", "wnioskodawca", "typ_glosowania",
        "dis_ip", "kamera_ip", "kamera_pass", "dicentis", "glosowanie_odpowiedzi", "kamera_onvif", "wlacz_kamery", "vmix_adres",
        "dicentis2", "dicentis2_ip"}

    Private Sub konfigurator_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lista.Rows.Clear()
        For Each nazwa As String In ustawienia
            lista.Rows.Add(nazwa, CStr(My.Settings.Item(nazwa)))
        Next
    End Sub

    ''' <summary>
    ''' Zapisuje wszystkie wartości albo - gdy któraś nie pasuje do typu ustawienia (liczba,
    ''' True/False) - żadnej.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim wartosci As New Dictionary(Of String, Object)
        For Each wiersz As DataGridViewRow In lista.Rows
            Dim nazwa As String = CStr(wiersz.Cells(0).Value)
            Dim tekst As String = Convert.ToString(wiersz.Cells(1).Value)
            Try
                wartosci(nazwa) = Convert.ChangeType(tekst, My.Settings.Properties(nazwa).PropertyType)
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException
                MsgBox("Nieprawidłowa wartość ustawienia " & nazwa & ": " & tekst, MsgBoxStyle.Critical, "Konfigurator")
                Exit Sub
            End Try
        Next
        For Each wartosc As KeyValuePair(Of String, Object) In wartosci
            My.Settings.Item(wartosc.Key) = wartosc.Value
        Next
        My.Settings.Save()
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub
End Class
