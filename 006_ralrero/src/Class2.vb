''' <summary>
''' Logowanie do serwera. Obie funkcje zwracają odpowiedź serwera w postaci, którą rozbiera
''' Logowanie.zaloguj: wiersze rozdzielone CRLF zaczynające się od "OK" albo jeden wiersz
''' "Access denied".
''' </summary>
Public Class Class2

    ''' <summary>
    ''' Logowanie loginem i hasłem; zapamietaj prosi serwer o klucz automatycznego logowania.
    ''' </summary>
    Public Shared Function Zaloguj(ByVal login As String, ByVal haslo As String, ByVal zapamietaj As Boolean) As String
        Return wyslij_zapytanie(apiurl & "/logowanie.asp", "login=" & Web.HttpUtility.UrlEncode(login) & "&haslo=" & Web.HttpUtility.UrlEncode(haslo) & "&zapamietaj=" & If(zapamietaj, 1, 0) & "&v=" & wersja_aplikacji)
    End Function

    ''' <summary>
    ''' Automatyczne logowanie zapamiętanym uid i kluczem z ustawień.
    ''' </summary>
    Public Shared Function autologuj() As String
        Return wyslij_zapytanie(apiurl & "/logowanie.asp", "uid=" & My.Settings.uid & "&autoklucz=" & Web.HttpUtility.UrlEncode(My.Settings.autoklucz) & "&v=" & wersja_aplikacji)
    End Function

End Class
