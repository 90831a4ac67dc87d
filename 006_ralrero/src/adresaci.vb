Imports System.ComponentModel

''' <summary>
''' A dialog that loads the recipient list from the server into a searchable grid. It copies the
''' chosen recipients, and optionally one typed e-mail address, into the caller's target ListView,
''' then closes.
''' </summary>
Public Class adresaci
    Dim dv As DataView
    Dim ds As New DataSet
    Public pokaz_email As Boolean = False
    Public multiselect As Boolean = True
    ''' <summary>
    ''' The caller must set target before the user confirms, because dodaj adds its items to
    ''' target.Items.
    ''' </summary>
    Public target As ListView
    Dim nazwa As String = ""
    Dim grupa As String = ""
    ''' <summary>
    ''' The table is rebuilt from a fresh server response every time the form loads, so each showing
    ''' reflects the current list.
    ''' </summary>
    Private Sub adresaci_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If pokaz_email Then
            TableLayoutPanel4.Visible = True
        Else
            TableLayoutPanel4.Visible = False
        End If


        ' The response is read as lines. The first line holds '#'-separated search suggestions.
        ' Each later line is one '~'-separated recipient record.
        Dim adresaci_grupy As String = getURL("/pobierz_adresatow.asp", "")
        If multiselect Then
            DataGridView1.MultiSelect = True
        Else
            DataGridView1.MultiSelect = False

        End If

        ' Removing the old "tabb" keeps ds.Tables(0) pointing at the table built below, which both
        ' views read.
        ds.Clear()
        If ds.Tables.Count > 0 Then
            ds.Tables.Remove("tabb")

        End If

        Dim dtab As DataTable = New DataTable("tabb")
        ds.Tables.Add(dtab)
        Dim column1 As DataColumn = New DataColumn("Id")
        Dim column2 As DataColumn = New DataColumn("Imię")
        Dim column3 As DataColumn = New DataColumn("Nazwisko")
        Dim column4 As DataColumn = New DataColumn("Funkcja")
        Dim column5 As DataColumn = New DataColumn("E-mail")
        Dim column6 As DataColumn = New DataColumn("Grupa")
        dtab.Columns.Add(column1)
        dtab.Columns.Add(column2)
        dtab.Columns.Add(column3)
        dtab.Columns.Add(column4)
        dtab.Columns.Add(column5)
        dtab.Columns.Add(column6)

        Dim adr_tab() As String = Split(adresaci_grupy, vbCrLf)
        Dim auco As New AutoCompleteStringCollection()

        ' A first line with no '#' gives no autocomplete at all, even if it holds a single
        ' suggestion.
        If InStr(adr_tab(0), "#") <> 0 Then
            Dim wstaw_tab() As String = Split(adr_tab(0), "#")
            For i As Integer = 0 To UBound(wstaw_tab)
                auco.Add(wstaw_tab(i))
            Next
            szukaj.AutoCompleteMode = AutoCompleteMode.Suggest
            szukaj.AutoCompleteSource = AutoCompleteSource.CustomSource
            szukaj.AutoCompleteCustomSource = auco
        End If
        


        For i As Integer = 1 To UBound(adr_tab)
            If InStr(adr_tab(i), "~") <> 0 Then
                ' Fields map by position: Id, first name, last name, function, e-mail, group. Any
                ' fields after the sixth are ignored.
                Dim adr_tab_info() As String = Split(adr_tab(i), "~")
                Dim drow As DataRow = dtab.NewRow
                drow.Item("Id") = adr_tab_info(0)
                drow.Item("Imię") = adr_tab_info(1)
                drow.Item("Nazwisko") = adr_tab_info(2)
                drow.Item("Funkcja") = adr_tab_info(3)
                drow.Item("E-mail") = adr_tab_info(4)
                drow.Item("Grupa") = adr_tab_info(5)
                dtab.Rows.Add(drow)
                
            End If

        Next

        ' Empty filter and sort strings show every current row in table order.
        dv = New DataView(ds.Tables(0), "", "", DataViewRowState.CurrentRows)

        DataGridView1.DataSource = dv
        With DataGridView1
            .AutoGenerateColumns = True
            .DataSource = dv
        End With

        ' Clearing the selection after binding means nothing is preselected. Without it,
        ' confirming at once could add the grid's first row.
        DataGridView1.ClearSelection()
    End Sub

    Private Sub filtruj()
        Dim fs As String = ""
        nazwa = szukaj.Text

        If nazwa <> "" Then
            ' Doubling apostrophes keeps the typed text inside the quoted RowFilter literal, so
            ' O'Neil becomes O''Neil. Empty search text gives an empty filter, which shows every
            ' row.
            Dim wzor As String = ""
            For Each c As Char In Replace(nazwa, "'", "''")
                ' Wrapping these characters in brackets makes LIKE match them literally. For
                ' example, 50% becomes 50[%], so it no longer acts as a wildcard.
                If c = "["c OrElse c = "]"c OrElse c = "*"c OrElse c = "%"c Then
                    wzor &= "[" & c & "]"
                Else
                    wzor &= c
                End If
            Next
            ' The search covers last name, first name, function and group, but not the Id or
            ' e-mail columns.
            fs = "Nazwisko like '%" & wzor & "%' or Imię like '%" & wzor & "%' or Funkcja like '%" & wzor & "%' or Grupa like '%" & wzor & "%'"

        End If

        ' A new view is built on every keystroke and replaces the grid's data source.
        dv = New DataView(ds.Tables(0), fs, "", DataViewRowState.CurrentRows)
        DataGridView1.DataSource = dv

    End Sub

    Private Sub szukaj_TextChanged(sender As Object, e As EventArgs) Handles szukaj.TextChanged
        filtruj()

    End Sub

    Private Sub dodaj()

        ' With MultiSelect off, at most one row is processed here.
        For Each w As DataGridViewRow In DataGridView1.SelectedRows
            Dim adresat_id As Integer
            ' Cell indexes follow the column order added above: 0 Id, 1 first name, 2 last name.
            adresat_id = w.Cells(0).Value
            Dim adr_juz_jest As Boolean = False
            For Each i As Object In target.Items
                ' Duplicates are detected by Tag only. Typed addresses get Tag 0 and are never
                ' checked.
                If i.tag = adresat_id Then
                    adr_juz_jest = True
                    Exit For

                End If

            Next

            If Not adr_juz_jest Then
                ' The list item shows the first and last name with image 0. The Tag keeps the Id
                ' for later duplicate checks.
                With target.Items.Add(w.Cells(1).Value & " " & w.Cells(2).Value)
                    .Tag = adresat_id
                    .ImageIndex = 0
                    .tooltiptext = w.Cells(1).Value & " " & w.Cells(2).Value
                End With
            End If

        Next
        ' The typed address is added only when sprawdz_email accepts it.
        If sprawdz_email(nemail.Text) Then
            With target.Items.Add(nemail.Text)
                .Tag = 0
                .ImageIndex = 0
                .ToolTipText = nemail.Text
            End With
        End If
        ' Closing raises Closing, so zamykanie resets the options and the typed address.
        Me.Close()
    End Sub

    ''' <summary>
    ''' The options go back to their defaults here, so the caller must set them again before each
    ''' showing.
    ''' </summary>
    Private Sub zamykanie(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
        multiselect = True
        pokaz_email = False
        nemail.Text = ""
        DataGridView1.ClearSelection()
    End Sub

    ''' <summary>
    ''' A double click on a grid cell adds the selected rows just as the button does.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click, DataGridView1.CellMouseDoubleClick
        dodaj()
    End Sub

    Private Sub grupy_SelectedIndexChanged(sender As Object, e As EventArgs)
        filtruj()
    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs)
        dodaj()
    End Sub

 
    ''' <summary>
    ''' Focusing the address box drops any grid selection, so confirming then adds only the typed
    ''' address.
    ''' </summary>
    Private Sub nemail_GotFocus(sender As Object, e As EventArgs) Handles nemail.GotFocus
        DataGridView1.ClearSelection()
    End Sub
End Class
