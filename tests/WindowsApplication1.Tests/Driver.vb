Imports System.Linq

' Host of the updater in a child process started by UpdaterRun: its folder is the program
' folder, as when the updater is started beside ralrero.exe. It uses the form as a user would,
' job by job (UPDATER_JOB), answers each message box with No (the only question is whether to
' start the new version) and prints every box as "box: <text>".
Module Driver
    <STAThread>
    Function Main() As Integer
        Dim boxes As New Timer With {.Interval = 100}
        AddHandler boxes.Tick, AddressOf AnswerBoxes
        boxes.Start()
        Dim form As New WindowsApplication1.Form1()
        AddHandler form.Shown, Sub() RunJob(form, Environment.GetEnvironmentVariable("UPDATER_JOB"))
        Application.Run(form)
        Return 0
    End Function

    Private Sub RunJob(form As Form, job As String)
        Select Case job
            Case "update"
                CType(form.Controls.Find("Button1", True).Single(), Button).PerformClick()
            Case "history"
                CType(form.Controls.Find("Button2", True).Single(), Button).PerformClick()
                form.Close()
        End Select
    End Sub

    ' Mono shows MessageBox.Show (and MsgBox) as a modal form of its own; its text is in a private field.
    Private Sub AnswerBoxes(sender As Object, e As EventArgs)
        For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
            Dim text = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Console.WriteLine("box: " & If(text IsNot Nothing, CStr(text.GetValue(box)), box.Text).Replace(vbCr, "|"))
            box.DialogResult = DialogResult.No
        Next
    End Sub
End Module
