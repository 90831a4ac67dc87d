Imports System.Reflection
Imports Xunit
Imports ralrero

''' <summary>
''' Sign-in through Class2 against a local listener that answers in the server's format, and the
''' reply parsed by the sign-in window (Logowanie).
''' </summary>
<Collection("globalne")>
Public Class LogowanieTests
    Implements IDisposable

    Private Const Odpowiedz_OK As String = "OK" & vbCrLf & "5.2.1" & vbCrLf & "" & vbCrLf & "Jan Kowalski" & vbCrLf & "Rada Miejska X" & vbCrLf &
        "7,K2024" & vbCrLf & "15,a8f3k2" & vbCrLf & "100" & vbCrLf & "1" & vbCrLf & "2" & vbCrLf & "1" & vbCrLf & "1,1,1,1,1,1,1,0" & vbCrLf &
        "3" & vbCrLf & "" & vbCrLf & "9" & vbCrLf & "0" & vbCrLf & "1" & vbCrLf & "AUTOKEY" & vbCrLf & "15" & vbCrLf & "5" & vbCrLf & "0" & vbCrLf & "1"

    Private Shared Function Serwer() As LokalnySerwer
        Return New LokalnySerwer(
            Function(sciezka, tresc)
                If sciezka = "/v7/pobierz_kontakty.asp" Then Return "12~Jan~Kowalski~Radny~600100200~~jan@rada.pl~3~Rada Miejska" & vbCrLf
                If sciezka <> "/logowanie.asp" Then Return ""
                If tresc.Contains("login=jan&haslo=tajne&") Then Return Odpowiedz_OK
                Return "Access denied"
            End Function)
    End Function

    Private Shared Sub Zaloguj(okno As Logowanie, odpowiedz As String)
        GetType(Logowanie).GetMethod("zaloguj", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(okno, New Object() {odpowiedz})
    End Sub

    <Fact>
    Public Sub SignIn_Accepted_SetsTheUserAndTheStoredKey()
        Using s = Serwer()
            globalne.apiurl = s.Adres
            tryb_niewidzacy = False
            Dim odp As String = Class2.Zaloguj("jan", "tajne", True)
            Assert.Contains("zapamietaj=1", s.Zapytania(0).Value)

            Using okno As New Logowanie()
                Zaloguj(okno, odp)
            End Using

            Assert.Equal(15, uid)
            Assert.Equal("a8f3k2", ukod)
            Assert.Equal(7, kadencja)
            Assert.Equal("Rada Miejska X", rada)
            Assert.True(upr_zarzadzanie)
            Assert.Equal("AUTOKEY", Global.ralrero.My.MySettings.Default.autoklucz)
            Assert.StartsWith("Jan Kowalski (15)", Global.ralrero.My.MyProject.Forms.Form1.status_zalogowany.Text)
            ' managers get the contact list loaded at sign-in
            Assert.Equal("600100200", Assert.Single(Global.ralrero.My.MyProject.Forms.kontakty.tkontakty).ktelefon)
        End Using
    End Sub

    <Fact>
    Public Sub SignIn_Refused_ClearsTheStoredKeyAndTheFields()
        Using s = Serwer()
            globalne.apiurl = s.Adres
            ' low-vision mode answers with a sound instead of a message box
            tryb_niewidzacy = True
            Global.ralrero.My.MySettings.Default.autoklucz = "STARY"
            Dim odp As String = Class2.Zaloguj("jan", "zle", False)
            Assert.Equal("Access denied", odp)

            Using okno As New Logowanie()
                okno.UsernameTextBox.Text = "jan"
                Zaloguj(okno, odp)
                Assert.Equal("", okno.UsernameTextBox.Text)
            End Using
            Assert.Equal("", Global.ralrero.My.MySettings.Default.autoklucz)
            tryb_niewidzacy = False
        End Using
    End Sub

    ' okna, które logowanie otworzyło (Form1, kontakty), i zapamiętany klucz nie zostają dla następnych testów
    Public Sub Dispose() Implements IDisposable.Dispose
        Wspolne.Zamknij_okna()
        Global.ralrero.My.MySettings.Default.autoklucz = ""
    End Sub
End Class
