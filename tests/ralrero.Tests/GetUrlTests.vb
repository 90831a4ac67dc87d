Imports Xunit
Imports ralrero

<Collection("globalne")>
Public Class GetUrlTests

    <Fact>
    Public Sub GetUrl_SendsParametersWithUidAndUkod_ToApiurlPath_AndReturnsTheReply()
        Using serwer As New LokalnySerwer(Function(sciezka, tresc) "ok###Komisja Budżetowa")
            globalne.apiurl = serwer.Adres
            globalne.uid = 15
            globalne.ukod = "a8f3k2"

            Dim odp As String = getURL("/pobierz_nazwe_komisji.asp", "gid=7&nazwa=" & Web.HttpUtility.UrlEncode("Ala i kot"))

            Assert.Equal("ok###Komisja Budżetowa", odp)
            Dim zapytanie = Assert.Single(serwer.Zapytania)
            Assert.Equal("/pobierz_nazwe_komisji.asp", zapytanie.Key)
            Assert.Equal("gid=7&nazwa=Ala+i+kot&uid=15&ukod=a8f3k2", zapytanie.Value)
        End Using
    End Sub

    <Fact>
    Public Sub GetUrl_WithoutServer_ReturnsError()
        Dim wolny As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        wolny.Start()
        Dim port As Integer = CType(wolny.LocalEndpoint, Net.IPEndPoint).Port
        wolny.Stop()
        globalne.apiurl = "http://127.0.0.1:" & port

        Assert.Equal("error", getURL("/v5/dyskutuj.asp", ""))
    End Sub
End Class
