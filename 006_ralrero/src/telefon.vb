''' <summary>
''' A window that closes when its picture is clicked.
''' </summary>
Public Class telefon

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Me.Close()
    End Sub
End Class
