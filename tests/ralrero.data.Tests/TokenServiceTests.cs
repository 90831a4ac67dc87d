/*
 * Checks TokenService on its own, with no host. Each test builds the service from an in-memory
 * configuration, issues a token and reads it back through the matching method, so issuing and
 * reading must agree on key, issuer and token kind.
 */
using Microsoft.Extensions.Configuration;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.Services;

namespace ralrero.data.Tests;

public class TokenServiceTests
{
    /// <summary>
    /// Builds a fresh service on each call. The key parameter lets one test sign with one key and
    /// read with another. TokenLifeTimeSec of 3600 keeps validTo in the future for the round-trip
    /// check.
    /// </summary>
    private static TokenService CreateService(string key = "klucz-testowy-co-najmniej-32-znaki-0123456789") =>
        new(new ConfigurationBuilder().AddInMemoryCollection(new Dictionary<string, string?>
        {
            ["Jwt:Key"] = key,
            ["Jwt:Issuer"] = "ralrero-test",
            ["TokenLifeTimeSec"] = "3600"
        }).Build());

    [Fact]
    public void UserTokenRoundTripsTheUser()
    {
        var service = CreateService();
        var user = new UserDTO { Id = 7, Kid = 3, Rid = 2, Lid = 11, Name = "Jan Kowalski", LoggedByAdfs = false, Ip = "127.0.0.1", UserAgent = "test" };

        var (token, validTo) = service.CreateToken(user);
        var read = service.ValidateToken(token);

        Assert.Equal((7, 3, 2, 11, "Jan Kowalski", "127.0.0.1"), (read.Id, read.Kid, read.Rid, read.Lid, read.Name, read.Ip));
        Assert.True(validTo > DateTime.UtcNow);
    }

    [Fact]
    public void IntegrationTokenIsNotAPlainAccessToken()
    {
        var service = CreateService();
        var token = service.CreateSimpleToken(3, 2, 7, 11, DateTime.UtcNow.AddMinutes(5), integration: true);

        Assert.True(service.ValidateSimpleToken(token, true).Item1);
        // The same token read with integration false must fail, so the integration flag is checked
        // on reading as well as written when the token is made.
        Assert.False(service.ValidateSimpleToken(token, false).Item1);
    }

    [Fact]
    public void TokenOfAnotherKeyIsRejected()
    {
        // Signed with a different key, so reading it with the default-key service below must give
        // null rather than throw.
        var token = CreateService("inny-klucz-testowy-co-najmniej-32-znaki-987654").CreatePublicSSOToken(1, 2, 3);

        Assert.Null(CreateService().ParsePublicSSOToken(token));
    }
}
