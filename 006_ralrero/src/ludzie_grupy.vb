''' <summary>
''' Lets the user pick which groups one contact belongs to and saves the choice to the server. On
''' load it takes the contact id from edytowany_kontakt, keeps it in lid so the save uses the same
''' contact, fetches that contact's groups with getURL, shows the name in adresat and lists each
''' group as a checkable item tagged with its id. OK stays enabled only while at least one item is
''' checked. OK sends the checked ids back, then refreshes the list in kontakty.
''' </summary>
Public Class ludzie_grupy
    Dim lid As Integer = 0

#Region " Code Added by Visual Basic to Support the Windows Form Designer"
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub
#End Region

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ludzie_grupy_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lb.Clear()
        Dim od As Object
        lid = edytowany_kontakt
        od = getURL("/pobierz_grupy.asp", "lid=" & edytowany_kontakt)
        ' The reply counts as valid if "ok" appears anywhere in it. Row 1's second "###" field is
        ' the addressee's name. Rows from index 2 have the form id###name###flag, and the group is
        ' pre-checked when the flag is not "0".
        If InStr(od, "ok") <> 0 Then
            Dim rows() As String
            Dim cells() As String
            rows = Split(od, vbNewLine)
            cells = Split(rows(1), "###")
            adresat.Text = cells(1)

            For i = 2 To UBound(rows)
                cells = Split(rows(i), "###")
                Dim it As Object
                it = lb.Items.Add(cells(1))
                it.tag = cells(0)
                If cells(2) <> "0" Then
                    it.checked = True
                End If
            Next
        End If
        ' Runs after the list is filled so the OK state matches the pre-checked groups; a failed
        ' reply leaves the list empty and OK disabled.
        sprawdz_wybrane()

    End Sub

    Private Sub sprawdz_wybrane()
        If lb.CheckedItems.Count = 0 Then
            OK_Button.Enabled = False
        Else
            OK_Button.Enabled = True
        End If
    End Sub

    Private Sub lb_ItemChecked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lb.ItemChecked
        sprawdz_wybrane()
    End Sub

    Private Sub OK_Button_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim g As Object
        Dim l As Integer
        l = lb.CheckedItems.Count
        Dim wybrane As Object
        If l > 0 Then
            For i = 0 To l - 1
                ' Builds a comma-separated id list, e.g. checked tags 3 and 7 give "3,7", with no
                ' trailing comma.
                wybrane = wybrane & lb.CheckedItems(i).Tag
                If i < l - 1 Then
                    wybrane = wybrane & ","
                End If
            Next
            g = getURL("/zapisz_grupy_kontaktu.asp", "lid=" & lid & "&grupy=" & wybrane)
            If InStr(g, "ok") = 0 Then
                MsgBox("Wystąpił błąd podczas aktualizacji danych.")
                Me.Close()
            Else
                Me.Close()
                kontakty.wczytaj_kontakty()
                MsgBox("Dane zostały pomyślnie zapisane.")
            End If
        End If
    End Sub

    Private Sub Cancel_Button_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub
End Class
