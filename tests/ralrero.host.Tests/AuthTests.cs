/*
 * Tests the authentication service through the host: sign-in with right and wrong passwords, an
 * account without the management right, PIN unlock, the current-user query, token refresh and
 * logout. Tests that need a user call HostFixture.SignIn, then take IAuthService from a new
 * request scope. Refresh and logout are checked through the auth cookie that
 * HostFixture.AuthCookie reads from that same scope.
 */
using Microsoft.Extensions.DependencyInjection;
using ralrero.common.Exceptions;
using ralrero.data.DTOs.AuthDTO;
using ralrero.data.Services.Interfaces;

namespace ralrero.host.Tests;

public class AuthTests : IClassFixture<HostFixture>
{
    private readonly HostFixture _host;

    public AuthTests(HostFixture host) => _host = host;

    [Fact]
    public async Task Login_with_right_password_gives_token_and_user()
    {
        var (response, user) = await _host.SignIn("admin", "admin1234");

        // The response gives a lower-case bearer type and a non-empty access token, along with the
        // user's first name and management privilege.
        Assert.Equal("bearer", response.token_type);
        Assert.False(string.IsNullOrEmpty(response.access_token));
        Assert.Equal("Anna", response.user!.first_name);
        Assert.True(response.priv!.zarzadzanie);
        Assert.Equal(1, user.Kid);
        Assert.Equal("Anna Administracyjna", user.Name);
    }

    [Fact]
    public async Task Login_with_wrong_password_is_refused()
    {
        using var scope = _host.Request();
        var auth = scope.ServiceProvider.GetRequiredService<IAuthService>();

        await Assert.ThrowsAsync<UnauthorizeException>(() => auth.Login(new UserLoginDTO { Login = "admin", Password = "zlehaslo1" }));
    }

    [Fact]
    public async Task Login_of_account_without_management_right_is_refused()
    {
        using var scope = _host.Request();
        var auth = scope.ServiceProvider.GetRequiredService<IAuthService>();

        // The password here is the account's own, so the refusal comes from the missing management
        // right, not from the credentials.
        await Assert.ThrowsAsync<UnauthorizeException>(() => auth.Login(new UserLoginDTO { Login = "radny1", Password = "radny1234" }));
    }

    [Fact]
    public async Task UnlockApplication_checks_the_pin()
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        using var scope = _host.Request();
        var auth = scope.ServiceProvider.GetRequiredService<IAuthService>();

        // Only the matching PIN unlocks; a wrong one gives false rather than throwing.
        Assert.True(await auth.UnlockApplication("1234", user));
        Assert.False(await auth.UnlockApplication("9999", user));
    }

    [Fact]
    public async Task Me_gives_the_signed_in_user()
    {
        var (response, user) = await _host.SignIn("admin", "admin1234");
        using var scope = _host.Request();

        // Me takes the raw access token along with the user. expires_in must be the remaining
        // lifetime, between 1 and 3600 seconds.
        var me = await scope.ServiceProvider.GetRequiredService<IAuthService>().Me(response.access_token!, user);

        Assert.Equal(user.Lid, me.user!.id);
        Assert.Equal("Administracyjna", me.user.last_name);
        Assert.Equal("Rada Miejska w Przykładowie", me.user.client_name);
        Assert.InRange(me.expires_in, 1, 3600);
    }

    [Fact]
    public async Task RefreshToken_sets_a_new_cookie_and_access_token()
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        using var scope = _host.Request();

        var refreshed = await scope.ServiceProvider.GetRequiredService<IAuthService>().RefreshToken(user);

        Assert.Equal(3600, refreshed.expires_in);
        // The cookie holds a full user token, read with ValidateToken. The returned access token
        // is a simple non-integration token, read with ValidateSimpleToken(false).
        var fromCookie = scope.ServiceProvider.GetRequiredService<ITokenService>().ValidateToken(HostFixture.AuthCookie(scope)!);
        Assert.Equal(user.Id, fromCookie.Id);
        Assert.True(scope.ServiceProvider.GetRequiredService<ITokenService>().ValidateSimpleToken(refreshed.access_token!, false).Item1);
    }

    [Fact]
    public async Task Logout_removes_the_auth_cookie()
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        using var scope = _host.Request();

        await scope.ServiceProvider.GetRequiredService<IAuthService>().Logout(user, "https");

        // After logout the cookie value is an empty string, not missing.
        Assert.Equal(string.Empty, HostFixture.AuthCookie(scope));
    }
}
