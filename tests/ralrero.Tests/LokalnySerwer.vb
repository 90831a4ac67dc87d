Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' Local HTTP listener on 127.0.0.1 and a free port: records each request (path, form body)
''' and answers with what the test's handler returns for it.
''' </summary>
Public NotInheritable Class LokalnySerwer
    Implements IDisposable

    Private ReadOnly listener As New HttpListener()
    Private ReadOnly odpowiedz As Func(Of String, String, String)
    Public ReadOnly Zapytania As New List(Of KeyValuePair(Of String, String))
    Public ReadOnly Adres As String

    Public Sub New(odpowiedz As Func(Of String, String, String))
        Me.odpowiedz = odpowiedz
        Dim wolny As New TcpListener(IPAddress.Loopback, 0)
        wolny.Start()
        Dim port As Integer = CType(wolny.LocalEndpoint, IPEndPoint).Port
        wolny.Stop()
        Adres = "http://127.0.0.1:" & port
        listener.Prefixes.Add(Adres & "/")
        listener.Start()
        Dim watek As New Thread(AddressOf Obsluga) With {.IsBackground = True}
        watek.Start()
    End Sub

    Private Sub Obsluga()
        While listener.IsListening
            Dim ctx As HttpListenerContext
            Try
                ctx = listener.GetContext()
            Catch ex As Exception
                Exit Sub
            End Try
            Dim tresc As String
            Using r As New IO.StreamReader(ctx.Request.InputStream, Text.Encoding.UTF8)
                tresc = r.ReadToEnd()
            End Using
            Dim sciezka As String = ctx.Request.Url.AbsolutePath
            SyncLock Zapytania
                Zapytania.Add(New KeyValuePair(Of String, String)(sciezka, tresc))
            End SyncLock
            Dim bajty() As Byte = Text.Encoding.UTF8.GetBytes(odpowiedz(sciezka, tresc))
            ctx.Response.ContentLength64 = bajty.Length
            ctx.Response.OutputStream.Write(bajty, 0, bajty.Length)
            ctx.Response.Close()
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Close()
    End Sub
End Class
