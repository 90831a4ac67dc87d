' Dialog for creating or editing a poll tied either to an agenda point or to an existing vote,
' exchanging plain-text replies with the server through getURL. The caller sets punkt or
' glosowanie_id before the form loads. Load resets the controls, then fills them from the point,
' or from the saved poll followed by its point, and closes if neither is set. The save button
' sends the settings, and on a numeric reply calls the page script wrzuc_ankiete in the browser of
' the form chosen by wolacz.
Imports System.Web

Public Class form_dodaj_ankiete
    ''' <summary>
    ''' Zero means no point and no vote are set; the load handler and the save check both rely on
    ''' this.
    ''' </summary>
    Dim vpunkt As Integer = 0
    Dim vglosowanie_id As Integer = 0
    ''' <summary>
    ''' With 1 the result goes to Form1's browser; any other value sends it to sesjalive's browser.
    ''' </summary>
    Public wolacz As Integer = 1
    Public Property punkt() As Integer
        Get
            Return vpunkt
        End Get
        Set(ByVal value As Integer)
            vpunkt = value
        End Set
    End Property
    Public Property glosowanie_id() As Integer
        Get
            Return vglosowanie_id
        End Get
        Set(ByVal value As Integer)
            vglosowanie_id = value
        End Set
    End Property
    Private Sub dodaj_ankiete_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        sprawa.Text = ""
        imienne.Checked = False
        nieimienne.Checked = True
        jawne.Checked = True
        Dim j As String = ""
        tajne.Checked = False
        posiedzenie.Text = ""
        data.Text = ""
        odpowiedzi.Text = ""
        'Jeśli należy do punktu
        If vpunkt <> 0 Then
            otworz_punkt(vpunkt)
            Exit Sub
        End If
        If vglosowanie_id <> 0 Then
            'sprawdź czy są zapisane wyniki
            Dim odp As String = getURL("/v3/otworz_ankiete.asp", "gid=" & vglosowanie_id)
            If InStr(odp, "error") = 0 Then
                Dim tabb() As String = Split(odp, vbCrLf)
                'punkt
                vpunkt = tabb(1)
                'parametry imienność i jawność
                If tabb(2) = 1 Then
                    imienne.Checked = True
                    nieimienne.Checked = False
                Else
                    imienne.Checked = False
                    nieimienne.Checked = True
                End If
                If tabb(3) = 1 Then
                    jawne.Checked = True
                    tajne.Checked = False
                Else
                    jawne.Checked = False
                    tajne.Checked = True
                End If

                'sprawa
                sprawa.Text = tabb(4)
                ' The subject is filled first so otworz_punkt, which only fills an empty subject,
                ' keeps the saved one.
                otworz_punkt(vpunkt)
                'odpowiedzi
                j = tabb(5)
                ' Answers with no "~~~" separator leave the answer box empty.
                If InStr(j, "~~~") <> 0 Then
                    j = Replace(j, "~~~", vbCrLf)
                    odpowiedzi.Text = j
                End If
            Else
                MsgBox("Wyniki ankiety są już zapisane - nie można zmienić ustawień", MsgBoxStyle.OkOnly, "Ankieta zablokowana")
                Me.Close()
            End If
        Else
            'brak punktu na ktorym uruchomiono ankiete
            Me.Close()
        End If
    End Sub
    Private Function pobierz_punkt(ByVal pid As Integer)
        Return getURL("/pobierz_punkt2.asp", "pid=" & pid)
    End Function
    ''' <summary>
    ''' The reply is split on "###" into index, number, day offset and topic. A reply without "###"
    ''' closes the form, while a parse error only shows the message.
    ''' </summary>
    Sub otworz_punkt(ByVal pid As Integer)
        Dim wynik As Object = pobierz_punkt(pid)
        If InStr(wynik, "###") <> 0 Then
            Try
                Dim tab() As String = Split(wynik, "###")
                Dim indexpunktu As String = tab(0)
                Dim numerpunktu As String = tab(1)
                Dim roznica As Double = tab(2)
                Dim temat As String = tab(3)
                ' The offset counts days back from now. For example, an offset of 3 on a Friday
                ' gives Tuesday.
                Dim data As Date = DateAdd("d", -roznica, Now)
                posiedzenie.Text = numerpunktu
                Me.data.Text = FormatDateTime(data, DateFormat.LongDate)
                If Me.sprawa.Text = "" Then sprawa.Text = temat
            Catch ex As Exception
                MsgBox("Wystąpił błąd." & vbCrLf & "Spróbuj ponownie." & vbCrLf & ex.ToString)
                Exit Sub
            End Try
        Else
            MsgBox("Wystąpił błąd." & vbCrLf & "Spróbuj ponownie.")
            Me.Close()
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'zapisanie ankiety
        Dim wjawne As Integer
        Dim wimienne As Integer
        If jawne.Checked Then
            wjawne = 1
        Else
            wjawne = 0
        End If
        If imienne.Checked Then
            wimienne = 1
        Else
            wimienne = 0
        End If

        ' Needs a subject, answers, and a point or vote id.
        If Not sprawa.Text = "" And Not odpowiedzi.Text = "" And (vpunkt <> 0 Or vglosowanie_id <> 0) Then
            Dim odp As Object = getURL("/v3/zapisz_ankiete.asp", "pkt=" & vpunkt & "&gid=" & vglosowanie_id & "&sprawa=" & HttpUtility.UrlEncode(sprawa.Text) & "&j=" & wjawne & "&i=" & wimienne & "&odpowiedzi=" & HttpUtility.UrlEncode(odpowiedzi.Text))
            ' A numeric reply is the poll id, which is handed to the page. A reply of "ok" closes
            ' the form without notifying the page, and any other reply reports failure.
            If odp <> "error" And IsNumeric(odp) Then
                glosowanie_id = odp
                If wolacz = 1 Then
                    My.Forms.Form1.browser.Document.InvokeScript("wrzuc_ankiete", {vpunkt.ToString, glosowanie_id.ToString})
                Else
                    My.Forms.sesjalive.browser.Document.InvokeScript("wrzuc_ankiete", {vpunkt.ToString, glosowanie_id.ToString})
                End If
                Me.Close()
            Else
                If odp = "ok" Then Me.Close() : Exit Sub
                MsgBox("Zapis nie powiódł się.")
            End If
        Else
            MsgBox("Nie podałeś tematu głosowania. " & vbCrLf & "Uzupełnij dane i spróbuj ponownie")
        End If
    End Sub
End Class
