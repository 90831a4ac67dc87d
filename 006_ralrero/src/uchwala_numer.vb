''' <summary>
''' Loads one pending record by zid and confirms it under a numeric number the user types. On load,
''' a nonzero zid triggers a server request whose "###"-separated reply fills the labels and number
''' box and stores lid and sesja; a zero zid or a reply without "ok" closes the form. OK sends lid,
''' zid and the number to the confirm endpoint. On success it passes the returned value to Form1 or
''' sesjalive, as otwieracz selects. Callers must set zid, and otwieracz, before showing the dialog.
''' </summary>
Public Class uchwala_numer
    Dim lid As Integer = 0
    Public zid As Integer
    Public sesja As Integer
    Public cm_zid As Integer
    ''' <summary>
    ''' Only 1 (Form1) and 2 (sesjalive) trigger a notification; any other value still ends with OK.
    ''' </summary>
    Public otwieracz As Integer = 0

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click


        If IsNumeric(numer_uchwaly.Text) Then

            Dim odp As String = getURL("/v2/zatwierdz_uchwale.asp", "lid=" & lid & "&zid=" & zid & "&numer=" & numer_uchwaly.Text)

            ' Both markers are required so that arr(1) exists; a reply "ok#15" gives arr(1) =
            ' "15".
            If InStr(odp, "ok") <> 0 And InStr(odp, "#") <> 0 Then

                Dim arr() As String = Split(odp, "#")

                If otwieracz = 1 Then

                    Form1.zatwierdzono_uchwale(zid, arr(1))

                ElseIf otwieracz = 2 Then

                    sesjalive.zatwierdzono_uchwale(zid, arr(1))
                End If
                Me.DialogResult = System.Windows.Forms.DialogResult.OK

            Else

                MsgBox("Zatwierdzanie uchwały nie powiodło się.")

            End If

        Else

            MsgBox("Proszę podać numer uchwały w postaci numerycznej. Pozostałe elementy numeru zostaną dodane automatycznie w oparciu o schemat numeracji.")
        End If

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub uchwala_numer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If zid <> 0 Then

            Dim ok As String = getURL("/v2/pobierz_uchwale_do_zatwierdzenia.asp", "zid=" & zid)

            If InStr(ok, "ok") <> 0 Then

                ' Pieces 1 to 5 are read, and piece 0 is ignored.
                Dim arr() As String = Split(ok, "###")

                Dim co As String = arr(3)
                Dim z As String = arr(4)
                ' lid, converted implicitly from text, is kept for the confirm request sent by OK.
                lid = arr(5)
                sesja = arr(2)

                nazwa_zalacznika.Text = z
                nazwa_punktu.Text = co
                numer_uchwaly.Text = arr(1)

                numer_uchwaly.Select()

            Else

                Me.Close()
            End If

        Else

            Me.Close()

        End If




    End Sub

    Private Sub nazwa_punktu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nazwa_punktu.Click

    End Sub
End Class
