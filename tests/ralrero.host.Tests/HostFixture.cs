using System.Net;
using Microsoft.AspNetCore.Http;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.DependencyInjection;
using ralrero.common.Helpers;
using ralrero.data.DTOs.AuthDTO;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.Services.Interfaces;
using ralrero.host;

namespace ralrero.host.Tests;

/// <summary>
/// The back end's services as its start wires them (appsettings.json of the host), against the
/// PostgreSQL database that start-postgres.sh starts.
/// </summary>
public sealed class HostFixture : IDisposable
{
    public ServiceProvider Services { get; }

    public HostFixture()
    {
        var configuration = new ConfigurationBuilder()
            .AddJsonFile(Path.Combine(AppContext.BaseDirectory, "appsettings.json"))
            .Build();
        var services = new ServiceCollection();
        services.AddLogging();
        services.AddSingleton<IConfiguration>(configuration);
        services.ralreRoHostConfigure(configuration);
        Services = services.BuildServiceProvider();
    }

    /// <summary>A scope with a request of its own, as the web host gives each call.</summary>
    public IServiceScope Request()
    {
        var context = new DefaultHttpContext();
        context.Connection.RemoteIpAddress = IPAddress.Loopback;
        context.Request.Headers.UserAgent = "ralrero.host.Tests";
        Services.GetRequiredService<IHttpContextAccessor>().HttpContext = context;
        return Services.CreateScope();
    }

    public static string? AuthCookie(IServiceScope scope)
    {
        var setCookie = scope.ServiceProvider.GetRequiredService<IHttpContextAccessor>().HttpContext!.Response.Headers.SetCookie.ToString();
        var prefix = CookieManager.AuthCookieName + "=";
        var start = setCookie.LastIndexOf(prefix, StringComparison.Ordinal);
        return start < 0 ? null : setCookie[(start + prefix.Length)..].Split(';')[0];
    }

    /// <summary>Signs in through AuthService and reads the user back from the auth cookie.</summary>
    public async Task<(UserLoginResponseDTO Response, UserDTO User)> SignIn(string login, string password)
    {
        using var scope = Request();
        var response = await scope.ServiceProvider.GetRequiredService<IAuthService>().Login(new UserLoginDTO { Login = login, Password = password });
        var user = scope.ServiceProvider.GetRequiredService<ITokenService>().ValidateToken(AuthCookie(scope)!);
        return (response, user);
    }

    public void Dispose() => Services.Dispose();
}
