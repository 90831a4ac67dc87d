Imports System
Imports System.Threading
Imports System.Net.WebClient
Imports System.IO
Imports System.IO.Compression
Imports ICSharpCode.SharpZipLib.Zip

Public Class Form1

    ''' <summary>
    ''' okej becomes 1 only after both the download and the extraction finish. Button1_Click reads
    ''' it afterwards to decide whether to offer launching the program.
    ''' </summary>
    Public okej As Integer = 0
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
       
    End Sub

    ''' <summary>
    ''' Moves any existing archive and executable aside, downloads a new archive and extracts it
    ''' into the startup folder. On failure it tries to restore the old executable. The form closes
    ''' in every outcome.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Stays empty unless the executable was actually renamed, so the rollback in Catch only
        ' runs when there is a backup to restore.
        Dim stary_exe As String = ""
        Dim ralrero_pl As String = Application.StartupPath + "\ralrero.pl.exe"
        Try
            Button1.Text = "Aktualizacja w toku..."
            Button1.Enabled = False
            Thread.Sleep(300)

            Dim ralrero_zip As String = Application.StartupPath + "\ralrero.zip"

            If IO.File.Exists(ralrero_zip) Then
                ' Appending the time of day in milliseconds gives each backup its own name, so a
                ' later update does not collide with an earlier backup.
                IO.File.Move(ralrero_zip, Application.StartupPath + "\ralrero.pl.zip_" & Now.TimeOfDay.TotalMilliseconds & ".old")
            End If

            If IO.File.Exists(ralrero_pl) Then
                stary_exe = Application.StartupPath + "\ralrero.pl.exe_" & Now.TimeOfDay.TotalMilliseconds & ".old"
                IO.File.Move(ralrero_pl, stary_exe)

            End If

                ' No credentials are given, progress UI is shown, the connection timeout is 100000
                ' ms, and an existing destination file is overwritten.
                My.Computer.Network.DownloadFile( _
                            "http://api.vendor.example/download/ralrero_setup.zip", _
            ralrero_zip, "", "", _
            True, 100000, True)

                ' Only the file name is passed; rozpakuj resolves it against the startup folder,
                ' the same path as ralrero_zip.
                rozpakuj("ralrero.zip")
                okej = 1
        Catch ex As Exception
            MsgBox("Wystąpił błąd podczas aktualizacji programu:" & vbCr & vbCr & ex.Message & vbCr & "---------------" & vbCr & "Skontaktuj się z administratorem programu.")
            Try
                If stary_exe <> "" AndAlso IO.File.Exists(stary_exe) Then
                    ' Removes any executable left by a partial extraction so the backup can take
                    ' its original name back.
                    If IO.File.Exists(ralrero_pl) Then IO.File.Delete(ralrero_pl)
                    IO.File.Move(stary_exe, ralrero_pl)
                End If
            Catch ex2 As Exception
                MsgBox("Nie udało się przywrócić poprzedniej wersji programu:" & vbCr & vbCr & ex2.Message)
            End Try
        Finally

        End Try

        ' Only success offers to start ralrero.exe, which is a different file from the renamed
        ' ralrero.pl.exe.
        If okej = 1 Then
            If MessageBox.Show("Aktualizacja zakończona sukcesem." + vbCr + "Czy chcesz uruchomić zaktualizowaną wersję programu ralreRo?", "Aktualizacja zakończona pomyślnie.", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                Process.Start(Application.StartupPath + "\ralrero.exe")
                Me.Close()
            Else
                Me.Close()
            End If
        Else
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Streams each archive entry into the startup folder in 2048-byte chunks.
    ''' </summary>
    Private Sub rozpakuj(ByVal plik As String)
        Dim rozpakuj As String = Application.StartupPath + "\" & plik
        Dim rozpakuj_do As String = Application.StartupPath + "\"
        Using archiwum As New ZipInputStream(File.OpenRead(rozpakuj))
            Dim pozycja As ZipEntry
            Dim rozmiar As Integer
            Dim dane(2047) As Byte
            Do
                pozycja = archiwum.GetNextEntry()
                If pozycja Is Nothing Then
                    Exit Do
                End If
                Dim katalog_docelowy As String = Path.GetFullPath(rozpakuj_do)
                Dim sciezka_docelowa As String = Path.GetFullPath(Path.Combine(katalog_docelowy, pozycja.Name))
                ' The entry's path is resolved to a full path and must stay under the target
                ' folder. An entry such as ..\x resolves outside it, throws IOException and
                ' reaches the caller's rollback.
                If Not sciezka_docelowa.StartsWith(katalog_docelowy, StringComparison.OrdinalIgnoreCase) Then
                    Throw New IOException("Nieprawidłowa ścieżka pliku w archiwum: " & pozycja.Name)
                End If
                Using plik_wyjsciowy As FileStream = File.Create(sciezka_docelowa, 2048)
                    Do
                        ' Returns decompressed bytes of the current entry only, so 0 marks the end
                        ' of that entry.
                        rozmiar = archiwum.Read(dane, 0, dane.Length)
                        If rozmiar = 0 Then
                            Exit Do
                        End If
                        plik_wyjsciowy.Write(dane, 0, rozmiar)
                    Loop
                End Using
            Loop
        End Using
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Process.Start("http://vendor.example/historia_wersji")
    End Sub
End Class
