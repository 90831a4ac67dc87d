/*
 * Runs the session-to-BIP export against a separate process, ralrero.bip.dll, started on a free
 * loopback port and given the host's database connection string. BipStandIn is a class fixture: it
 * is built once for the test class, starts the process, waits until the port accepts connections,
 * and kills the process on Dispose. The test class constructor writes the voting report address
 * into the shared host configuration. The test then exports a finished seeded session and reads
 * the published articles back over HTTP.
 */
using System.Diagnostics;
using System.Net;
using System.Net.Http.Json;
using System.Net.Sockets;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.DependencyInjection;
using ralrero.data.Services.Interfaces;

namespace ralrero.host.Tests;

/// <summary>The BIP stand-in (stubs/bip, built with this project) on a free 127.0.0.1 port, on the host's database.</summary>
public sealed class BipStandIn : IDisposable
{
    private readonly Process _process;
    public string Address { get; }

    public BipStandIn()
    {
        // Port 0 lets the operating system pick a free port. The listener is stopped at once so
        // the child process can bind that port.
        var listener = new TcpListener(IPAddress.Loopback, 0);
        listener.Start();
        var port = ((IPEndPoint)listener.LocalEndpoint).Port;
        listener.Stop();
        Address = $"http://127.0.0.1:{port}";
        // Reads the same appsettings.json as the host so both processes work on one database.
        var database = new ConfigurationBuilder().AddJsonFile(Path.Combine(AppContext.BaseDirectory, "appsettings.json")).Build().GetConnectionString("ralrero");
        _process = Process.Start(new ProcessStartInfo("dotnet", $"\"{Path.Combine(AppContext.BaseDirectory, "ralrero.bip.dll")}\" --urls={Address} \"--ConnectionStrings:ralrero={database}\"")
        {
            UseShellExecute = false,
            RedirectStandardOutput = true,
            RedirectStandardError = true
        })!;
        // Output and error are redirected and drained by these empty handlers so a full pipe
        // buffer does not stall the child.
        _process.OutputDataReceived += (_, _) => { };
        _process.ErrorDataReceived += (_, _) => { };
        _process.BeginOutputReadLine();
        _process.BeginErrorReadLine();
        // Polls up to 300 times at 100 ms, about 30 seconds, and stops early if the process exits.
        // The first successful TCP connect ends the constructor.
        for (var i = 0; i < 300 && !_process.HasExited; i++)
        {
            try
            {
                using var client = new TcpClient("127.0.0.1", port);
                return;
            }
            catch (SocketException)
            {
                Thread.Sleep(100);
            }
        }
        // Reached when the process exited or never accepted a connection within the polling
        // window.
        throw new InvalidOperationException("BIP stand-in did not start");
    }

    public void Dispose()
    {
        if (!_process.HasExited)
        {
            _process.Kill();
        }
        _process.Dispose();
    }
}

public class BipExportTests : IClassFixture<HostFixture>, IClassFixture<BipStandIn>
{
    private readonly HostFixture _host;
    private readonly BipStandIn _bip;

    public BipExportTests(HostFixture host, BipStandIn bip)
    {
        _host = host;
        _bip = bip;
        // Writes into the shared host configuration, so every later test in this class sees this
        // report address.
        _host.Services.GetRequiredService<IConfiguration>()["Bip:VotingReportUrl"] = bip.Address + "/v13/raport_glosowanie_madkom.asp";
    }

    private record Article(int ArticleId, int MenuId, string Title, string Agenda);

    [Fact]
    public async Task Voting_results_of_a_session_are_published_in_BIP_once_and_then_updated()
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        using var scope = _host.Request();
        var sessions = scope.ServiceProvider.GetRequiredService<ISessionService>();
        var session = (await sessions.GetSessionByCodeForPublic("sesja11kod")).Item1;
        using var http = new HttpClient();

        // With an empty token the export returns false, and the article list below shows nothing
        // was published.
        Assert.False(await sessions.ExportSessionVotingsToBip(session.id, user, string.Empty, _bip.Address + "/api/artykul"));
        Assert.Empty(await http.GetFromJsonAsync<List<Article>>(_bip.Address + "/api/artykuly") ?? new());

        Assert.True(await sessions.ExportSessionVotingsToBip(session.id, user, "token-bip", _bip.Address + "/api/artykul"));
        // A second export also succeeds, yet the list still holds a single article, so a repeat
        // updates the existing article instead of adding one.
        Assert.True(await sessions.ExportSessionVotingsToBip(session.id, user, "token-bip", _bip.Address + "/api/artykul"));
        var article = Assert.Single(await http.GetFromJsonAsync<List<Article>>(_bip.Address + "/api/artykuly") ?? new());
        Assert.Equal(55, article.MenuId);
        Assert.Equal($"Sesja Rady Miejskiej nr 11 dnia {session.meeting_date!.Value:dd/MM/yyyy}, godz. 16:00", article.Title);
        // The article body arrives HTML-encoded, so it is decoded before searching for the heading
        // and vote counts.
        Assert.Contains("<h2>Głosowanie nad programem współpracy z organizacjami pozarządowymi</h2><p>ZA: 2, PRZECIW: 1, WSTRZYMUJĘ SIĘ: 0</p>", WebUtility.HtmlDecode(article.Agenda));
    }
}
