/*
 * Tests the camera manager's SignalR hub end to end inside one in-process test host that the class
 * fixture shares. Before each test, InitializeAsync builds a new hub connection from the host's
 * own IConfiguration: a JWT from CreateJwtToken, and a hub path read from ralreRo:InternalSignalR.
 * Each test invokes hub methods by name. It then reads services resolved from the same host: the
 * camera driver's recorded Calls, the overlay's CurrentOverlay and CameraData. This way the
 * assertions see what the hub did.
 */
using ralrero.cammanager.Enums;
using ralrero.cammanager.Extensions;
using ralrero.cammanager.Models.Camera;
using ralrero.client.Models.Settings;
using Microsoft.AspNetCore.Http.Connections;
using Microsoft.AspNetCore.Mvc.Testing;
using Microsoft.AspNetCore.SignalR.Client;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.DependencyInjection;
using vMix.Library;
using vMix.Library.Interface;
using Vissonic.CameraLibraryOnvif;
using Vissonic.CameraLibraryOnvif.Interface;

namespace ralrero.cammanager.Tests;

/// <summary>
/// The camera manager's hub, started in a test host, driven by a SignalR client with a token of its own.
/// </summary>
public class CamManagerHubTests : IClassFixture<WebApplicationFactory<Program>>, IAsyncLifetime
{
    private readonly WebApplicationFactory<Program> _factory;
    private HubConnection _hub = null!;

    public CamManagerHubTests(WebApplicationFactory<Program> factory) => _factory = factory;

    /// <summary>
    /// Resolves from the test host's root provider. The assertions rely on this returning the same
    /// instances the hub acted on.
    /// </summary>
    private T Service<T>() where T : notnull => _factory.Services.GetRequiredService<T>();

    public async Task InitializeAsync()
    {
        var (token, _) = Service<IConfiguration>().CreateJwtToken();
        _hub = new HubConnectionBuilder()
            .WithUrl(new Uri(_factory.Server.BaseAddress, Service<IConfiguration>()["ralreRo:InternalSignalR"]).ToString(), options =>
            {
                // Long polling needs only plain HTTP requests, and the test server's handler on
                // the next line can carry those in memory. No network socket is opened.
                options.Transports = HttpTransportType.LongPolling;
                options.HttpMessageHandlerFactory = _ => _factory.Server.CreateHandler();
                // The token is created once per test. The provider hands back that same string
                // every time the client asks for it.
                options.AccessTokenProvider = () => Task.FromResult<string?>(token);
            })
            .Build();
        await _hub.StartAsync();
    }

    public async Task DisposeAsync() => await _hub.DisposeAsync();

    /// <summary>
    /// Overlay 3 travels with every hub call. The first test expects CurrentOverlay to equal it
    /// after the commands.
    /// </summary>
    private static CameraItemDTO Camera(string ip) => new() { IpAddress = ip, Overlay = 3 };

    [Fact]
    public async Task Each_ptz_command_reaches_the_given_camera()
    {
        var camera = (VissonicCameraOnvif)Service<IVissonicCameraOnvif>();
        // Calls keeps growing across tests that share the fixture, so only the entries recorded
        // after this count are compared.
        var before = camera.Calls.Count;
        string[] commands = ["MoveUp", "MoveDown", "MoveLeft", "MoveRight", "MoveStop", "MoveHome", "ZoomIn", "ZoomOut", "ZoomStop"];

        foreach (var command in commands)
            await _hub.InvokeAsync(command, Camera("127.0.0.21"));
        // The position number is the second hub argument. It is expected as the last field of the
        // recorded call: 4 here, 5 in the next line.
        await _hub.InvokeAsync("SetPosition", Camera("127.0.0.22"), 4);
        await _hub.InvokeAsync("CallPosition", Camera("127.0.0.23"), 5);

        // The port "80" in each expected call is not in the DTO, so it is filled in on the hub
        // side. Assert.Equal on sequences also checks that the calls arrive in the order they were
        // invoked.
        var calls = camera.Calls.Skip(before).ToList();
        Assert.Equal(commands.Select(command => new VisCameraCall("127.0.0.21", "80", command)).Concat([
            new VisCameraCall("127.0.0.22", "80", "SetPosition", 4),
            new VisCameraCall("127.0.0.23", "80", "CallPosition", 5)]), calls);
        Assert.Equal(3, ((vMixLibraryOverlay)Service<IvMixLibraryOverlay>()).CurrentOverlay);
        Assert.Equal("127.0.0.23", Service<CameraData>().CurrentManualCamera?.IpAddress);
    }

    [Fact]
    public async Task A_camera_without_address_is_answered_with_ErrorOccur()
    {
        var error = new TaskCompletionSource<string>();
        // TrySetResult ignores any later messages, so only the first ErrorOccur text is compared.
        _hub.On<string>("ErrorOccur", message => error.TrySetResult(message));

        await _hub.InvokeAsync("MoveUp", Camera(""));

        // The wait is capped at ten seconds. A hub that never reports the error fails the test
        // with a timeout instead of hanging it.
        Assert.Equal("Brak adresu IP kamery", await error.Task.WaitAsync(TimeSpan.FromSeconds(10)));
    }

    [Fact]
    public async Task Mode_switches_between_manual_and_automatic()
    {
        await _hub.InvokeAsync("SetManualMode");
        Assert.Equal(ControlMode.Manual, Service<CameraData>().ControlMode);

        await _hub.InvokeAsync("SetAutomaticMode");
        Assert.Equal(ControlMode.Automatic, Service<CameraData>().ControlMode);
    }
}
