''' <summary>
''' Builds a fixed seven-column grid on load and fills it from the text getURL returns for the
''' archive path: each CRLF-separated line becomes one row, split on "#" into cells.
''' </summary>
Public Class archiwum_fax

    Private Sub archiwum_fax_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Clear()
        DataGridView1.Columns.Add("faxid", "ID wiadomości")
        DataGridView1.Columns.Add("czas", "Czas wysłania")
        DataGridView1.Columns.Add("tytul", "Nazwa")
        DataGridView1.Columns.Add("strony", "Liczba stron")
        DataGridView1.Columns.Add("koszt", "Koszt")
        DataGridView1.Columns.Add("nadawca", "Nadawca")
        DataGridView1.Columns.Add("odbiorcy", "Odbiorcy")

        Dim faks() As String = Split(getURL("/pobierz_archiwum_fax.asp", ""), vbCrLf)
        Dim wiersz() As String
        For i As Integer = 0 To UBound(faks)
            ' Fields fill columns by position, so the received field order must match the seven
            ' columns added above.
            wiersz = faks(i).Split("#")
            DataGridView1.Rows.Add(wiersz)
        Next

    End Sub
End Class
