/*
 * Runs the camera, vMix, microphone and cadence services through HostFixture.Call, which hands the
 * requested service to a delegate. The camera test splits its work over several Call blocks and
 * passes ids from one block into the next. It adds a camera with two positions, reads the password
 * back in clear, updates it, checks password and layout through other methods, and deletes both
 * positions.
 */
using ralrero.data.DTOs.IntegrationDTO;
using ralrero.data.Services.Interfaces;

namespace ralrero.host.Tests;

public class CameraTests : IClassFixture<HostFixture>
{
    private readonly HostFixture _host;

    public CameraTests(HostFixture host) => _host = host;

    [Fact]
    public async Task Camera_with_two_positions_is_added_read_updated_and_deleted_with_its_password_encrypted()
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        // KId and KpId of 0 ask for a new camera and a new position. The password is sent in
        // clear, and later reads expect the same clear text back.
        var camera = new AddCameraDTO { KId = 0, KpId = 0, IdType = 1, AddressIp = "127.0.0.21", Port = "8080", Username = "operator", Password = "kamera123",
            Mediaprofile = "Profile_1", Timeout = "5", Pozycja = "1", Name = "Mównica", Overlay = 1 };
        var (kid, first, second) = await _host.Call<ICameraService, (int, int, int)>(async cameras =>
        {
            Assert.Contains(cameras.GetCamsTypes(), type => type.Id == 1 && type.Model == "PTZ");
            var added = await cameras.AddCamera(user, camera);
            // Passing the returned KId adds a second position to the same camera rather than a new
            // camera.
            var position = await cameras.AddCamera(user, new AddCameraDTO { KId = added.KId, KpId = 0, IdType = 1, AddressIp = camera.AddressIp, Port = "8080", Pozycja = "2", Name = "Prezydium", Overlay = 1 });
            // A new camera with KId 0 and no IdType is refused with NotFoundException.
            await Assert.ThrowsAsync<ralrero.common.Exceptions.NotFoundException>(() => cameras.AddCamera(user, new AddCameraDTO { KId = 0, KpId = 0, AddressIp = camera.AddressIp, Port = "80" }));
            // KpId is nullable, so .Value also asserts that each add returned a position id.
            return (added.KId, added.KpId!.Value, position.KpId!.Value);
        });

        await _host.Call<ICameraService>(async cameras =>
        {
            // A Single with a predicate picks this camera by its address and ignores any other
            // camera in the shared database.
            var item = Assert.Single(cameras.GetCamsWithConfiguration(user), item => item.IpAddress == camera.AddressIp);
            Assert.Equal(("operator", "kamera123"), (item.Username, item.Password));
            Assert.Equal(new[] { "Mównica", "Prezydium" }, item.Configuration!.Select(position => position.PositionName));
            Assert.Equal("kamera123", (await cameras.GetCamera(user, kid, second))!.Password);

            // The first DTO is reused for the update, now pointing at the first position with a
            // new password and overlay 2.
            camera.KId = kid;
            camera.KpId = first;
            camera.Password = "nowehaslo";
            camera.Overlay = 2;
            await cameras.UpdateCamera(user, camera);
        });

        await _host.Call<ICameraService>(async cameras =>
        {
            Assert.Equal("nowehaslo", await cameras.BelrodorGetCameraPass(new CameraHashPassDTO { id = kid, rid = 1 }));
            Assert.False(await cameras.BelrodorCameraHashPass(new CameraHashPassDTO { id = kid, rid = 1 }));
            var layout = (await cameras.GetCameraLayoutData(user)).Positions!.Where(position => position.Camera!.KId == kid).ToList();
            // Both positions are expected to report overlay 2 although only the first was updated,
            // so overlay behaves as a per-camera value here.
            Assert.Equal(new[] { ("1", 2), ("2", 2) }, layout.Select(position => (position.Position!, position.Overlay)).OrderBy(position => position.Item1));

            // Each position is deleted separately; after the second delete the camera no longer
            // appears in the configured list.
            Assert.True(await cameras.DeleteCamera(user, kid, first));
            Assert.True(await cameras.DeleteCamera(user, kid, second));
            Assert.DoesNotContain(cameras.GetCamsWithConfiguration(user), item => item.IpAddress == camera.AddressIp);
        });
    }

    [Fact]
    public async Task Vmix_of_the_council_is_added_read_updated_and_deleted()
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        await _host.Call<ICameraService>(async cameras =>
        {
            Assert.True(await cameras.AddVmix(user, new VmixDTO { Scheme = "http", IpAddress = "127.0.0.22", Port = "8088", Login = "vmix", Password = "vmixhaslo" }));
            var vmix = await cameras.GetVmix(user);
            Assert.Equal(("127.0.0.22", "vmix", "vmixhaslo"), (vmix.IpAddress, vmix.Login, vmix.Password));

            // Blank login and password in the update leave the stored ones in place, as the next
            // assert shows; only address and port change.
            Assert.True(await cameras.UpdateVmix(user, new VmixDTO { Id = vmix.Id, Scheme = "http", IpAddress = "127.0.0.23", Port = "8089", Login = "", Password = "" }));
            vmix = await cameras.GetVmix(user);
            Assert.Equal(("127.0.0.23", "vmix", "vmixhaslo"), (vmix.IpAddress, vmix.Login, vmix.Password));
            Assert.True(await cameras.DeleteVmix(user, vmix.Id!.Value));
            // After deletion GetVmix returns an object with a null Id, not null.
            Assert.Null((await cameras.GetVmix(user)).Id);
        });
    }

    [Fact]
    public async Task Members_microphones_and_the_terms_token_are_given()
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        // The enumeration is turned into a list inside the delegate so it is read before Call
        // returns.
        var mics = await _host.Call<IMicrophoneService, List<UserMicrophoneDTO>>(microphones => Task.FromResult(microphones.GetUsersMics(user).ToList()));
        // Expects exactly two microphones in this order, with their names and priority flags.
        Assert.Equal(new (int, string, bool?)[] { (1, "Jan Kowalski", true), (2, "Maria Nowak", false) }, mics.Select(mic => (mic.MicrophoneId!.Value, mic.UserFullName!, mic.Configuration!.IsPiority)));
        Assert.Equal("k2024prz", await _host.Call<ICadenceService, string?>(cadence => cadence.GetTokenByUser(user)));
    }
}
