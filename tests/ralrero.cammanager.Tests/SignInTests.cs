/*
 * Starts a real back end and a camera manager test host for each test, with the manager's
 * ralreRo:BaseAddress pointed at that back end. Sign-in then goes through the manager's own HTTP
 * routes. SignIn posts credentials, requires a success status and stores the returned token as the
 * client's bearer header, so later requests in the same test are authorised. The speech test
 * drives the back end's discussion service directly. It then waits for the manager to react over
 * its hub link by moving the speaker's camera and setting the overlay. xUnit builds a new instance
 * per test, so no back end or host is shared between tests.
 */
using System.Net;
using System.Net.Http.Headers;
using System.Net.Http.Json;
using ralrero.cammanager.Models.DTOs;
using ralrero.client.Tests;
using ralrero.data.DTOs.AuthDTO;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.Services.Interfaces;
using Microsoft.AspNetCore.Mvc.Testing;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.DependencyInjection;
using vMix.Library;
using vMix.Library.Interface;
using Vissonic.CameraLibraryOnvif;
using Vissonic.CameraLibraryOnvif.Interface;

namespace ralrero.cammanager.Tests;

/// <summary>
/// The camera manager against the back end started on 127.0.0.1 (council 81 of 08-integration.sql:
/// camera 127.0.0.81, position 3 and overlay 2 for Adam Mówca) and the camera and vMix stand-ins.
/// </summary>
public sealed class SignInTests : IAsyncLifetime
{
    /// <summary>
    /// Serves both as the council id and as the session id that the tests expect back, for example
    /// in the single session of the sign-in answer.
    /// </summary>
    private const int Council = 81;
    private const string Login = "integracja81";
    private readonly BackEnd _backEnd = new();
    private WebApplicationFactory<Program> _camManager = null!;
    private HttpClient _http = null!;

    public Task InitializeAsync()
    {
        // The in-memory entry overrides the manager's configured back-end address, so the
        // manager's outgoing API calls go to this test's back end.
        _camManager = new WebApplicationFactory<Program>().WithWebHostBuilder(builder => builder.ConfigureAppConfiguration((_, configuration) =>
            configuration.AddInMemoryCollection(new Dictionary<string, string?> { ["ralreRo:BaseAddress"] = _backEnd.ApiAddress })));
        _http = _camManager.CreateClient();
        return Task.CompletedTask;
    }

    public async Task DisposeAsync()
    {
        // The manager is disposed first, so it stops calling the back end before the back end
        // shuts down.
        await _camManager.DisposeAsync();
        await _backEnd.DisposeAsync();
    }

    private async Task<ralreRoCamManagerAuthResponseDTO> SignIn(string path, object body)
    {
        var response = await _http.PostAsJsonAsync(path, body);
        // Throws on any non-success status, so a refused sign-in fails here rather than as a null
        // when the body is deserialized.
        response.EnsureSuccessStatusCode();
        var signedIn = (await response.Content.ReadFromJsonAsync<ralreRoCamManagerAuthResponseDTO>())!;
        // Every later request through _http carries this bearer token, including the session
        // choice in the speech test.
        _http.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("Bearer", signedIn.Token);
        return signedIn;
    }

    [Fact]
    public async Task Sign_in_gives_a_token_sessions_cameras_and_the_term_token()
    {
        var signedIn = await SignIn("api/auth/login", new UserLoginDTO { Login = Login, Password = "integracja1234" });

        Assert.False(string.IsNullOrEmpty(signedIn.Token));
        Assert.Equal(("Ewa", "Integracyjna"), (signedIn.FirstName, signedIn.LastName));
        Assert.Equal("kint81", signedIn.CadenceToken);
        Assert.Equal(Council, Assert.Single(signedIn.Sessions!).id);
        Assert.Equal("127.0.0.81", Assert.Single(signedIn.CameraItems!).IpAddress);
        Assert.Contains(signedIn.CameraTypes!, type => type.Manufactur == "Vissonic");
    }

    [Fact]
    public async Task Sign_in_with_a_wrong_password_is_refused_with_401()
    {
        // Posts directly instead of using SignIn, because SignIn would throw on the 401 before the
        // status could be checked.
        var response = await _http.PostAsJsonAsync("api/auth/login", new UserLoginDTO { Login = Login, Password = "zlehaslo1" });

        Assert.Equal(HttpStatusCode.Unauthorized, response.StatusCode);
    }

    [Fact]
    public async Task Sign_in_with_an_sso_token()
    {
        // The SSO token is minted inside the back end for the same account and council and expires
        // in five minutes. The manager must accept a token issued by its back end.
        var (id, lid) = await _backEnd.Account(Login);
        var ssoToken = await _backEnd.Call<ITokenService, string>(tokens =>
            Task.FromResult(tokens.CreateSSOToken(id, lid, "kint81", Council, DateTime.UtcNow.AddMinutes(5))));

        var signedIn = await SignIn("api/auth/login-sso", new SsoTokenDTO { Token = ssoToken });

        Assert.False(string.IsNullOrEmpty(signedIn.Token));
        Assert.Equal("127.0.0.81", Assert.Single(signedIn.CameraItems!).IpAddress);
    }

    [Fact]
    public async Task A_speech_started_in_the_back_end_moves_the_speakers_camera_in_the_chosen_session()
    {
        await SignIn("api/auth/login", new UserLoginDTO { Login = Login, Password = "integracja1234" });
        // Choosing a session returns the same response DTO, now carrying the chosen session id and
        // its term token.
        var chosen = await (await _http.PostAsJsonAsync("api/auth/session", new SessionIdDTO { SessionId = Council })).Content.ReadFromJsonAsync<ralreRoCamManagerAuthResponseDTO>();
        Assert.Equal((Council, "kint81"), (chosen!.SessionId, chosen.CadenceToken));
        // Join idzie do huba bez czekania na odpowiedź.
        await Task.Delay(500);

        // The signed-in account's Id acts as the admin who grants the floor. For the speaker, the
        // second value of the tuple (Lid) is the one passed to the discussion calls.
        var (adminId, _) = await _backEnd.Account(Login);
        var (_, speaker) = await _backEnd.Account("mowca81");
        await _backEnd.Call<IDiscussionService, DiscussAskDTO>(discussion => discussion.AddToDiscussionRequestList(speaker, Council, Council, 1));
        // The request list is read back to learn the discussion id the back end assigned. Single
        // throws unless exactly one request is listed.
        var requests = await _backEnd.Call<IDiscussionService, List<int?>>(async discussion =>
            (await discussion.GetCurrentRequestList(Council, 1, 0, Council, Council)).Select(item => item.DiscussionId).ToList());
        await _backEnd.Call<IDiscussionService, DiscussEndDTO>(discussion => discussion.GiveUserSpeech(adminId, speaker, requests.Single()!.Value, Council));

        var camera = (VissonicCameraOnvif)_camManager.Services.GetRequiredService<IVissonicCameraOnvif>();
        var move = new VisCameraCall("127.0.0.81", "80", "CallPosition", 3);
        // The move reaches the camera asynchronously over the hub. The loop polls every 100 ms, up
        // to 100 times (about ten seconds), before the final assert.
        for (var wait = 0; wait < 100 && !camera.Calls.Contains(move); wait++)
            await Task.Delay(100);
        Assert.Contains(move, camera.Calls);
        // Overlay 2 comes from the speaker's camera settings, not from the request.
        Assert.Equal(2, ((vMixLibraryOverlay)_camManager.Services.GetRequiredService<IvMixLibraryOverlay>()).CurrentOverlay);

        // Ends the granted speech through the same discussion id, leaving the speaker's discussion
        // closed.
        await _backEnd.Call<IDiscussionService, DiscussEndDTO>(discussion => discussion.EndUserSpeech(adminId, speaker, requests.Single()!.Value));
    }
}
