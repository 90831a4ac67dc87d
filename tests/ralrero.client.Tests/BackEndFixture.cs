using System.Net;
using Microsoft.AspNetCore.Hosting.Server;
using Microsoft.AspNetCore.Hosting.Server.Features;
using Microsoft.AspNetCore.Mvc.Testing;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.DependencyInjection;
using ralrero.client.ResourceServices.Interfaces;
using ralrero.client.ServiceCollectionExtensions;
using ralrero.data.DataAccess;
using ralrero.data.DTOs.AuthDTO;
using ralrero.host;

namespace ralrero.client.Tests;

/// <summary>
/// The back end's start (the host with its integration routes and hub) on 127.0.0.1 and a free port,
/// against the PostgreSQL database; 002's services registered as ralreRoClientConfiguration does,
/// pointed at it and signed in as the integration account of council 80 (08-integration.sql).
/// </summary>
public sealed class BackEndFixture : IAsyncLifetime
{
    public const int Council = 80;
    public const string Login = "integracja80";
    public const string Password = "integracja1234";

    public WebApplicationFactory<IntegrationHub> BackEnd { get; } = new();
    public ServiceProvider Client { get; private set; } = null!;

    public T Service<T>() where T : notnull => Client.GetRequiredService<T>();

    public async Task InitializeAsync()
    {
        BackEnd.UseKestrel(options => options.Listen(IPAddress.Loopback, 0));
        BackEnd.StartServer();
        var address = BackEnd.Services.GetRequiredService<IServer>().Features.Get<IServerAddressesFeature>()!.Addresses.Single();

        var services = new ServiceCollection();
        services.AddLogging();
        services.AddSingleton<IConfiguration>(new ConfigurationBuilder()
            .AddInMemoryCollection(new Dictionary<string, string?> { ["ralreRo:BaseAddress"] = $"{address}/api/" })
            .Build());
        services.AddeSesjaClientHttp();
        services.AddeSesjaResourcesServices();
        services.AddeSesjaSignalRClient();
        Client = services.BuildServiceProvider();

        await Service<IeSesjaAuthService>().Login(new UserLoginDTO { Login = Login, Password = Password });
    }

    /// <summary>A service of the back end, in a scope of its own.</summary>
    public async Task<TResult> BackEndCall<TService, TResult>(Func<TService, Task<TResult>> call) where TService : notnull
    {
        using var scope = BackEnd.Services.CreateScope();
        return await call(scope.ServiceProvider.GetRequiredService<TService>());
    }

    /// <summary>Account and person ids of a login, from the back end's database.</summary>
    public Task<(int Id, int Lid)> Account(string login) =>
        BackEndCall<ralreroContext, (int, int)>(async context =>
        {
            var account = await context.Uzytkownicies.SingleAsync(user => user.Login == login);
            return (account.Id, account.Lid);
        });

    public async Task DisposeAsync()
    {
        await Client.DisposeAsync();
        await BackEnd.DisposeAsync();
    }
}
