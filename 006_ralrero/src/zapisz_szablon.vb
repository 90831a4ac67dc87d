''' <summary>
''' Dialog that asks for a template name and a public setting, which the caller reads through Nazwa
''' and szablon_publiczny after it closes. btnOk refuses an empty name and keeps the dialog open
''' with the name box focused. Otherwise it returns OK.
''' </summary>
Public Class zapisz_szablon
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Public Property Nazwa() As String
        Get
            Return nazwa_szablonu.Text
        End Get
        Set(ByVal Value As String)
            nazwa_szablonu.Text = Value
        End Set
    End Property
    Public Property szablon_publiczny() As String
        Get
            Return publiczny.Text
        End Get
        Set(ByVal Value As String)
            publiczny.Text = Value
        End Set
    End Property

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If nazwa_szablonu.Text.Length < 1 Then
            MessageBox.Show("Nazwa szablonu nie może być pusta", "Błędna wartość", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            nazwa_szablonu.Focus()
            Exit Sub
        End If
        ' On a modal dialog, setting DialogResult closes it, so no Close call is needed here.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub zapisz_szablon_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Focus put in Load starts the user in the name box.
        nazwa_szablonu.Focus()
    End Sub
End Class
