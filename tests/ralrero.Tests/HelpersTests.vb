Imports Xunit
Imports ralrero

Public Class HelpersTests

    <Fact>
    Public Sub RomanNum_WritesRomanNumerals_FromNumberOrText()
        Assert.Equal("XII", RomanNum(12))
        Assert.Equal("MCMXCIV", RomanNum(1994))
        Assert.Equal("IV", RomanNum("4"))
    End Sub

    <Fact>
    Public Sub UsunPolskieZnaki_ReplacesPolishLetters()
        Assert.Equal("Zazolc gesla jazn, LODZ", usun_polskie_znaki("Zażółć gęślą jaźń, ŁÓDŹ"))
    End Sub

    <Fact>
    Public Sub FormatujDate_GivesYearMonthDay()
        Assert.Equal("2024-05-10", formatuj_date(New Date(2024, 5, 10, 13, 45, 0)))
    End Sub

    <Fact>
    Public Sub SprawdzEmail_AcceptsOnlyNameAtDomain()
        Assert.True(sprawdz_email("jan.kowalski@rada.gmina.pl"))
        Assert.False(sprawdz_email("jan.kowalski@rada"))
        Assert.False(sprawdz_email("jan kowalski@rada.pl"))
    End Sub

    <Fact>
    Public Sub SprawdzSms_AcceptsOnlyGsmCharacters()
        Assert.True(sprawdz_sms("Sesja nr 12 (10:00), sala 5!" & vbCrLf & "Prosimy o obecnosc."))
        Assert.False(sprawdz_sms("Sesja w środę"))
    End Sub

    <Fact>
    Public Sub GenerateString_GivesRandomLettersAndDigitsOfTheLength()
        Dim a As String = GenerateString(8)
        Assert.Matches("^[A-Za-z0-9]{8}$", a)
        Assert.NotEqual(a, GenerateString(8))
    End Sub
End Class
