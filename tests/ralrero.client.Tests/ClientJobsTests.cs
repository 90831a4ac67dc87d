/*
 * Exercises each client service against the back end that BackEndFixture starts and signs into.
 * All tests in the class share that back end and the signed-in provider. Tests read the seeded
 * council data. Where a test adds rows (a camera, vMix settings), it deletes them again before
 * finishing, so lists match for the other tests. Assertions check both the returned DTOs and what
 * the credential manager keeps afterwards.
 */
using System.Net;
using ralrero.client.Exceptions;
using ralrero.client.Models.Settings;
using ralrero.client.ResourceServices.Interfaces;
using ralrero.data.DTOs.AuthDTO;
using ralrero.data.Services.Interfaces;

namespace ralrero.client.Tests;

/// <summary>
/// Each job of 002's services against the back end's integration routes (council 80 of
/// 08-integration.sql: camera 127.0.0.80 at position 3 with overlay 2 for Adam Mówca, microphone 7).
/// </summary>
public class ClientJobsTests : IClassFixture<BackEndFixture>
{
    /// <summary>
    /// The seeded camera's address. Tests filter by it because cameras added by other tests may
    /// show up in the same lists.
    /// </summary>
    private const string SeedCamera = "127.0.0.80";
    private readonly BackEndFixture _fixture;

    public ClientJobsTests(BackEndFixture fixture) => _fixture = fixture;

    private T Service<T>() where T : notnull => _fixture.Service<T>();

    [Fact]
    public async Task Login_gives_an_integration_token_and_the_hub_address()
    {
        var login = await Service<IeSesjaAuthService>().Login(new UserLoginDTO { Login = BackEndFixture.Login, Password = BackEndFixture.Password });

        Assert.False(string.IsNullOrEmpty(login.Token));
        Assert.Equal(BackEndFixture.Council, login.Kid);
        Assert.Equal("/hubs/integration", login.HubAddress);
        // Login must store the issued token in the credential manager, not only return it.
        Assert.Equal(login.Token, Service<IeSesjaCredentialManagerService>().GetAccessToken());
    }

    [Fact]
    public async Task Login_with_a_wrong_password_is_refused_with_401()
    {
        var refused = await Assert.ThrowsAsync<ralreRoException>(() =>
            Service<IeSesjaAuthService>().Login(new UserLoginDTO { Login = BackEndFixture.Login, Password = "zlehaslo1" }));

        // A refused login surfaces as ralreRoException, which carries the HTTP status.
        Assert.Equal(HttpStatusCode.Unauthorized, refused.StatusCode);
    }

    [Fact]
    public async Task LoginSSO_exchanges_an_sso_token_for_the_session_it_names()
    {
        var (id, lid) = await _fixture.BackEnd.Account(BackEndFixture.Login);
        // The SSO token is minted in the back end for the fixture's account and council, expiring
        // five minutes from now.
        var ssoToken = await _fixture.BackEnd.Call<ITokenService, string>(tokens =>
            Task.FromResult(tokens.CreateSSOToken(id, lid, "kint80", BackEndFixture.Council, DateTime.UtcNow.AddMinutes(5))));

        var login = await Service<IeSesjaAuthService>().LoginSSO(ssoToken);

        Assert.Equal(BackEndFixture.Council, login.SessionId);
        // LoginSSO also records the session id in the credential manager.
        Assert.Equal(BackEndFixture.Council, Service<IeSesjaCredentialManagerService>().GetSessionId());
        // A string that is not a token is refused with the same exception type.
        await Assert.ThrowsAsync<ralreRoException>(() => Service<IeSesjaAuthService>().LoginSSO("nie-token"));
    }

    [Fact]
    public async Task Sessions_and_one_session()
    {
        var sessions = await Service<IeSesjaSessionService>().GetAllForIntegration();
        var session = await Service<IeSesjaSessionService>().GetSession(BackEndFixture.Council);

        Assert.Equal("Sesja integracji 80", Assert.Single(sessions).name);
        Assert.Equal(BackEndFixture.Council, session.id);
    }

    [Fact]
    public async Task Cameras_are_listed_read_added_updated_and_deleted()
    {
        var cameras = Service<IeSesjaCameraSettingService>();

        // A Single with a predicate tolerates other cameras in the list but requires exactly one
        // at the seeded address.
        var seeded = Assert.Single(await cameras.GetAll(), camera => camera.IpAddress == SeedCamera);
        Assert.Equal("kamera1234", seeded.Password);
        Assert.Equal(3, Assert.Single(seeded.Configuration!).Position);
        Assert.Equal(SeedCamera, Assert.Single(await Service<IeSesjaIntegrationService>().GetCamerasConfiguration(), camera => camera.IpAddress == SeedCamera).IpAddress);
        Assert.Equal("Mównica", (await cameras.GetCamera(BackEndFixture.Council, BackEndFixture.Council)).Name);

        var added = new AddCameraDTO { IdType = 80, AddressIp = "127.0.0.180", Port = "80", Mediaprofile = "Profile_1", Timeout = "5000", Password = "nowa1234", Pozycja = "1", Overlay = 4, Name = "Prezydium" };
        // AddCamera returns the updated list, which must already include the new camera with
        // overlay 4.
        Assert.Contains(await cameras.AddCamera(added), camera => camera.IpAddress == "127.0.0.180" && camera.Overlay == 4);
        var camera = Assert.Single(await cameras.GetAll(), camera => camera.IpAddress == "127.0.0.180");
        // GetCamera takes the camera id and the configuration id. Both are read from the list
        // entry because they are needed for the update and the delete.
        var stored = await cameras.GetCamera(camera.KId!.Value, camera.Configuration!.Single().KpId!.Value);

        stored.Port = "8080";
        // UpdateCamera also returns the full list, which is searched again to confirm the port
        // change.
        Assert.Equal("8080", Assert.Single(await cameras.UpdateCamera(stored), camera => camera.IpAddress == "127.0.0.180").Port);

        // Deleting leaves the camera list as it was before the test, so repeated runs on one back
        // end do not find a duplicate.
        await cameras.DeleteCamera(stored.KId, stored.KpId!.Value);
        Assert.DoesNotContain(await cameras.GetAll(), camera => camera.IpAddress == "127.0.0.180");
    }

    [Fact]
    public async Task Camera_types_and_layout()
    {
        var types = await Service<IeSesjaCameraTypeService>().GetTypes();
        var layout = await Service<IeSesjaCameraLayoutService>().GetCameraLayout();

        Assert.Contains(types, type => type.Manufactur == "Vissonic" && type.Model == "VS-PTZ");
        var position = Assert.Single(layout!.Positions!, position => position.Name == "Mównica");
        Assert.Equal(SeedCamera, position.Camera!.IpAddress);
        Assert.Equal("Mówca", Assert.Single(position.User!).last_name);
    }

    [Fact]
    public async Task Vmix_settings_are_added_read_updated_and_deleted()
    {
        var vmix = Service<IeSesjaVmixService>();
        // With no settings stored, GetvMixSettings returns an object with a null Id rather than
        // null.
        Assert.Null((await vmix.GetvMixSettings()).Id);

        var added = await vmix.CreatevMixSettings(new vMixDTO { Scheme = "http", IpAddress = "127.0.0.90", Port = "8088", Login = "vmix", Password = "vmix1234", AppToken = "" });
        // The password comes back as sent, so the client sees it in plain form.
        Assert.Equal("vmix1234", added.Password);

        added.Port = "8099";
        Assert.Equal("8099", (await vmix.UpdatevMixSettings(added)).Port);

        // Deleting by the Id that CreatevMixSettings assigned brings the Id back to null, so the
        // test can run again on the same back end.
        await vmix.DeletevMixSettings(added.Id!.Value);
        Assert.Null((await vmix.GetvMixSettings()).Id);
    }

    [Fact]
    public async Task Microphones_integration_users_and_term_token()
    {
        var integration = Service<IeSesjaIntegrationService>();

        var microphone = Assert.Single(await integration.GetUserMicrophone());
        var speaker = Assert.Single(await integration.GetUsersIntegration());

        Assert.Equal((7, "Adam Mówca"), (microphone.MicrophoneId, microphone.UserFullName));
        // One tuple compares the camera address, position, overlay and microphone id of the single
        // integration user.
        Assert.Equal((SeedCamera, 3, 2, 7), (speaker.Camera!.IpAddress, speaker.Camera.Position, speaker.Camera.Overlay, speaker.Microphone!.Id));
        Assert.Equal("kint80", await Service<IeSesjaCadenceService>().GetCadenceToken());
    }
}
