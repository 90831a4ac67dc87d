Imports System.IO.Compression
Imports System.Linq
Imports System.Text

''' <summary>
''' One SerwerApi fixture is shared by every test of the class, so each test rewrites or deletes the
''' setup archive first.
''' </summary>
Public Class UpdaterTests
    Implements IClassFixture(Of SerwerApi)

    Private ReadOnly api As SerwerApi

    Public Sub New(api As SerwerApi)
        Me.api = api
    End Sub

    ''' <summary>
    ''' Recreates the archive the server offers. Each entry holds "zawartość " followed by its own
    ''' name, so each unpacked file can be matched to its entry.
    ''' </summary>
    Private Sub WriteSetupZip(ParamArray entries As String())
        If File.Exists(api.SetupZip) Then File.Delete(api.SetupZip)
        Using zip = ZipFile.Open(api.SetupZip, ZipArchiveMode.Create)
            For Each name In entries
                Using writer As New StreamWriter(zip.CreateEntry(name).Open())
                    writer.Write("zawartość " & name)
                End Using
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Update_keeps_the_old_files_and_unpacks_the_downloaded_setup()
        WriteSetupZip("ralrero.exe", "nowy_plik.txt")
        Dim run As New UpdaterRun(api.Folder)
        ' These existing files must not be lost. They are expected back as exactly one
        ' ralrero.pl.zip_*.old and one ralrero.pl.exe_*.old, each keeping its text.
        File.WriteAllText(Path.Combine(run.Folder, "ralrero.zip"), "stare archiwum")
        File.WriteAllText(Path.Combine(run.Folder, "ralrero.pl.exe"), "stary program")

        run.Run("update", api.Proxy)

        Assert.StartsWith("Aktualizacja zakończona sukcesem.", run.Boxes().Single())
        Assert.Equal("zawartość ralrero.exe", File.ReadAllText(Path.Combine(run.Folder, "ralrero.exe")))
        Assert.Equal("zawartość nowy_plik.txt", File.ReadAllText(Path.Combine(run.Folder, "nowy_plik.txt")))
        Assert.Equal("stare archiwum", File.ReadAllText(Directory.GetFiles(run.Folder, "ralrero.pl.zip_*.old").Single()))
        Assert.Equal("stary program", File.ReadAllText(Directory.GetFiles(run.Folder, "ralrero.pl.exe_*.old").Single()))
    End Sub

    <Fact>
    Public Sub Update_refuses_an_entry_outside_the_program_folder()
        ' The run folder sits directly inside api.Folder, so this entry would land there as
        ' poza.txt if its path were not refused.
        WriteSetupZip("../poza.txt")
        Dim run As New UpdaterRun(api.Folder)

        run.Run("update", api.Proxy)

        Assert.Contains("Nieprawidłowa ścieżka pliku w archiwum: ../poza.txt", run.Boxes().Single())
        Assert.False(File.Exists(Path.Combine(api.Folder, "poza.txt")))
    End Sub

    <Fact>
    Public Sub Update_without_a_setup_on_the_server_shows_the_error_and_puts_the_old_program_back()
        ' With no archive on the server, the update must fail with one message and leave
        ' ralrero.pl.exe with its old content.
        If File.Exists(api.SetupZip) Then File.Delete(api.SetupZip)
        Dim run As New UpdaterRun(api.Folder)
        File.WriteAllText(Path.Combine(run.Folder, "ralrero.pl.exe"), "stary program")

        run.Run("update", api.Proxy)

        Assert.StartsWith("Wystąpił błąd podczas aktualizacji programu:", run.Boxes().Single())
        Assert.Equal("stary program", File.ReadAllText(Path.Combine(run.Folder, "ralrero.pl.exe")))
    End Sub

    <Fact>
    Public Sub History_opens_the_version_history_page_in_the_browser()
        Dim run = New UpdaterRun(api.Folder).Run("history", api.Proxy)

        ' The fake xdg-open appends its arguments to xdg-open.log, so the log holds the address
        ' the program asked to open.
        Assert.Equal("http://vendor.example/historia_wersji", File.ReadAllText(Path.Combine(run.Folder, "xdg-open.log")).Trim())
    End Sub
End Class
