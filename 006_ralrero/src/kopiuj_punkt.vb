''' <summary>
''' Exposed to COM because Load sets this form as ObjectForScripting, so page script can reach its
''' public members through window.external.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Public Class kopiuj_punkt
    Private sa_pliki As Boolean = False

    ''' <summary>
    ''' The form has no border, so dragging the title panel is the only way to move the window.
    ''' </summary>
    Private Sub Form1_MouseDown(ByVal sender As System.Object, _
    ByVal e As System.Windows.Forms.MouseEventArgs) _
    Handles TableLayoutPanel2.MouseDown
        drag = True  'Sets drag to true
        mousex = Windows.Forms.Cursor.Position.X - Me.Left 'Sets the variable mousex to the mouses X position 
        mousey = Windows.Forms.Cursor.Position.Y - Me.Top 'Sets the variable mousey to the mouses Y position
    End Sub

    Private Sub Form1_MouseMove(ByVal sender As System.Object, _
    ByVal e As System.Windows.Forms.MouseEventArgs) _
    Handles TableLayoutPanel2.MouseMove
        If drag Then 'If drag is true (mouse button is down and has not been released)
            Me.Top = Windows.Forms.Cursor.Position.Y - mousey 'Sets the form location to the current mouse location - the cursors position on the form
            Me.Left = Windows.Forms.Cursor.Position.X - mousex 'Sets the form location to the current mouse location - the cursors position on the form
        End If
    End Sub

    Private Sub Form1_MouseUp(ByVal sender As System.Object, _
    ByVal e As System.Windows.Forms.MouseEventArgs) _
    Handles TableLayoutPanel2.MouseUp
        drag = False 'Sets drag to false because mouse button was released
    End Sub

    Private drag As Boolean                               'Declares the variables you will be using to store the mouses position on the form
    Private mousex As Integer
    Private mousey As Integer

    ''' <summary>
    ''' The title label sits on the panel and takes its mouse events, so it repeats the same drag
    ''' logic with the shared fields.
    ''' </summary>
    Private Sub Form12_MouseDown(ByVal sender As System.Object, _
ByVal e As System.Windows.Forms.MouseEventArgs) _
Handles Label6.MouseDown
        drag = True  'Sets drag to true
        mousex = Windows.Forms.Cursor.Position.X - Me.Left 'Sets the variable mousex to the mouses X position 
        mousey = Windows.Forms.Cursor.Position.Y - Me.Top 'Sets the variable mousey to the mouses Y position
    End Sub

    Private Sub Form12_MouseMove(ByVal sender As System.Object, _
    ByVal e As System.Windows.Forms.MouseEventArgs) _
    Handles Label6.MouseMove
        If drag Then 'If drag is true (mouse button is down and has not been released)
            Me.Top = Windows.Forms.Cursor.Position.Y - mousey 'Sets the form location to the current mouse location - the cursors position on the form
            Me.Left = Windows.Forms.Cursor.Position.X - mousex 'Sets the form location to the current mouse location - the cursors position on the form
        End If
    End Sub

    Private Sub Form12_MouseUp(ByVal sender As System.Object, _
    ByVal e As System.Windows.Forms.MouseEventArgs) _
    Handles Label6.MouseUp
        drag = False 'Sets drag to false because mouse button was released
    End Sub

    Dim pliki(0) As Object

    ''' <summary>
    ''' idy is a single numeric id or a comma-separated list of target ids. If it is empty or
    ''' non-numeric, nothing is copied, but the completion message still shows.
    ''' </summary>
    Sub kopiuj_zalaczniki(ByVal idy As String, ByVal punktid As Integer, ByVal sesjaid As Integer)
        Dim tab3(0) As Object
        Dim jest3 As Boolean = False

        If idy <> "" Then
            If InStr(idy, ",") <> 0 Then
                tab3 = Split(idy, ",")
                jest3 = True
            Else
                If IsNumeric(idy) Then
                    ReDim tab3(0)
                    tab3(0) = idy
                    jest3 = True
                End If
            End If
        End If

        ' pliki and sa_pliki are filled by pobierz_pliki during Load.
        If sa_pliki And jest3 Then
            For ik As Integer = 0 To UBound(tab3)
                If Not IsNumeric(tab3(ik)) Then Continue For
                Dim zrodlo As String = My.Settings.zalaczniki

                For k As Integer = 0 To UBound(pliki)
                    Dim linia As Object = pliki(k)
                    If InStr(linia, "###") Then
                        ' Each line needs at least six fields. dan(4) is the name sent to the
                        ' server and dan(5) is the local file name.
                        Dim dan() As String = Split(linia, "###")
                        Dim typ As String = dan(0)
                        Dim nazwa As String = dan(5)

                        ' The source is attachments root\sid\file, for example sid 12 and "a.pdf"
                        ' give root\12\a.pdf.
                        Dim sciezka As String = zrodlo + "\" + CStr(sid) + "\" + nazwa
                        ' Type 6 is registered even without a local file, because no file is
                        ' copied for it.
                        If IO.File.Exists(sciezka) Or CDbl(typ) = 6 Then
                            skopiuj_nowy_punkt(CInt(dan(0)), CInt(dan(1)), CInt(dan(2)), dan(3), dan(4), sciezka, CInt(tab3(ik)))
                        End If
                    End If
                Next
            Next
        End If
        ' Puts back the text that Button1_Click replaced.
        Button1.Text = "Rozpocznij kopiowanie"
        Button1.Refresh()

        MsgBox("Kopiowanie zakończone", MsgBoxStyle.Information, "Sukces")
    End Sub
    Private Sub skopiuj_nowy_punkt(ByVal typ As Integer, ByVal publiczny As Integer, ByVal rejestr As Integer, ByVal roz As String, ByVal nazwa As String, ByVal sciezka As String, ByVal pid As Integer)
        Dim wynik As String
        wynik = getURL("/v3/dodaj_zalacznik.asp", "pid=" & pid & "&typ=" & typ & "&roz=" & roz & "&nazwa=" & Web.HttpUtility.UrlEncode(nazwa))

        If wynik <> "" Then
            ' Uses tab2(1) as the target file name and tab2(2) as a folder under the attachments
            ' root, so the reply needs at least three '#' fields.
            If InStr(wynik, "#") Then
                Dim tab2() As String = Split(wynik, "#")
                Dim sciezka_all As String = My.Settings.zalaczniki + "\" + tab2(2)
                ' Stops before creating anything if the folder from the server resolves outside
                ' the attachments root, for example "..\x".
                If Not w_folderze(My.Settings.zalaczniki + "\", sciezka_all) Then
                    Exit Sub
                End If
                If Not IO.Directory.Exists(sciezka_all) Then
                    IO.Directory.CreateDirectory(sciezka_all)
                End If
                If typ <> 6 Then
                    Dim cel As String = sciezka_all + "\" + tab2(1)
                    ' The target must stay under the root and the source under root\sid. An
                    ' existing target file is overwritten.
                    If w_folderze(My.Settings.zalaczniki + "\", cel) AndAlso w_folderze(My.Settings.zalaczniki + "\" + CStr(sid), sciezka) Then
                        My.Computer.FileSystem.CopyFile(sciezka, cel, True)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A trailing separator is added to both paths, so root "C:\zal" does not match "C:\zal2\a".
    ''' The base itself counts as inside. The comparison ignores case, and a path that cannot be
    ''' resolved gives False.
    ''' </summary>
    Private Function w_folderze(ByVal baza As String, ByVal sciezka As String) As Boolean
        Try
            Dim sep As Char = IO.Path.DirectorySeparatorChar
            Dim pelnaBaza As String = IO.Path.GetFullPath(baza).TrimEnd(sep, IO.Path.AltDirectorySeparatorChar) + sep
            Dim pelna As String = IO.Path.GetFullPath(sciezka).TrimEnd(sep, IO.Path.AltDirectorySeparatorChar) + sep
            Return pelna.StartsWith(pelnaBaza, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public pid As Integer = 0
    Public sid As Integer = 0
    Private Sub kopiuj_punkt_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Randomize()
        WebBrowser1.ObjectForScripting = Me
        ' Cache-busting value from 0 to 999999, sent as lnrnd.
        Dim random As Integer = CInt(Int(1000000 * Rnd()))
        random = CInt(CStr(random))

        'pobierz pliki załączników do bieżącego punktu
        pobierz_pliki()

        ' pid and sid must be set before the form is shown, because they are read here.
        Dim adres As Object = apiurl + "/v5/fileexporter.asp?pid=" + CStr(pid) + "&sid=" + CStr(sid) + "&v=" & wersja_aplikacji & "&ukod=" & ukod & "&kid=" & kadencja & "&uid=" & uid & "&lnrnd=" & random
        WebBrowser1.Url = New System.Uri(adres)

    End Sub
    Private Sub pobierz_pliki()
        sa_pliki = False
        Dim brak_plikow As Boolean = False
        Dim odp As String = getURL("/v5/pobierz_pliki_do_punktu.asp", "id=" + CStr(pid))

        ReDim pliki(0)
        ' A reply with no "###" leaves sa_pliki False.
        If InStr(odp, vbNewLine) <> 0 And InStr(odp, "###") <> 0 Then
            pliki = Split(odp, vbNewLine)
            sa_pliki = True
        Else
            If InStr(odp, "###") Then
                ReDim pliki(0)
                pliki(0) = odp
                sa_pliki = True
            End If
        End If

        If sa_pliki Then
            Dim zrodlo As String = My.Settings.zalaczniki

            For k As Integer = 0 To UBound(pliki)
                Dim linia As Object = pliki(k)
                If InStr(linia, "###") Then
                    Dim dan() As String = Split(linia, "###") 'id punktu ### publiczny  ### rejestr ### rozszerzenie  ### tytuł   ### nazwa ### zmiana
                    Dim typ As String = dan(0)
                    ' Type 6 is left out of the missing-file check because its files are never
                    ' copied.
                    If typ <> 6 Then 'NIE BĘDĘ PRZENOSIŁ ZAŁĄCZNIKÓW AKTUALNOŚCI
                        Dim nazwa As String = dan(5)

                        Dim sciezka As String = zrodlo + "\" + CStr(sid) + "\" + nazwa
                        If Not IO.File.Exists(sciezka) Then
                            brak_plikow = True
                        End If
                    End If
                End If
            Next

            ' This is only a warning. Copying still runs and skips files that are missing.
            If brak_plikow Then
                MsgBox("Nie wszystkie pliki źródłowe dla tego punktu są dostępne na komputerze. Zalecamy import plików z serwera.", MsgBoxStyle.Critical, "Brak plików źródłowych")
            End If
        End If


    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Button1.Text = "Proszę czekać..."
        Button1.Refresh()
        Me.WebBrowser1.Document.InvokeScript("zapisz")
    End Sub
End Class
