/*
 * Starts a back end and builds a client service provider registered the same way the client
 * application does, pointed at that back end. It signs in once before any test runs. The Login
 * call in InitializeAsync leaves the issued token in the client's credential manager, so test
 * classes that share this fixture call authorised routes without signing in themselves.
 * DisposeAsync releases the client provider before stopping the back end.
 */
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.DependencyInjection;
using ralrero.client.ResourceServices.Interfaces;
using ralrero.client.ServiceCollectionExtensions;
using ralrero.data.DTOs.AuthDTO;

namespace ralrero.client.Tests;

/// <summary>
/// The back end, and 002's services registered as ralreRoClientConfiguration does, pointed at it and
/// signed in as the integration account of council 80 (08-integration.sql).
/// </summary>
public sealed class BackEndFixture : IAsyncLifetime
{
    public const int Council = 80;
    public const string Login = "integracja80";
    public const string Password = "integracja1234";

    public BackEnd BackEnd { get; } = new();
    public ServiceProvider Client { get; private set; } = null!;

    public T Service<T>() where T : notnull => Client.GetRequiredService<T>();

    public async Task InitializeAsync()
    {
        var services = new ServiceCollection();
        services.AddLogging();
        // Only the base address is configured, and it points the client's HTTP and SignalR
        // registrations at this test's back end.
        services.AddSingleton<IConfiguration>(new ConfigurationBuilder()
            .AddInMemoryCollection(new Dictionary<string, string?> { ["ralreRo:BaseAddress"] = BackEnd.ApiAddress })
            .Build());
        services.AddeSesjaClientHttp();
        services.AddeSesjaResourcesServices();
        services.AddeSesjaSignalRClient();
        Client = services.BuildServiceProvider();

        // Runs after the provider is built, so the credentials it stores live in the same provider
        // the tests resolve from.
        await Service<IeSesjaAuthService>().Login(new UserLoginDTO { Login = Login, Password = Password });
    }

    public async Task DisposeAsync()
    {
        await Client.DisposeAsync();
        await BackEnd.DisposeAsync();
    }
}
