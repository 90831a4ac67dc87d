extern alias backend;

using System.Net;
using Microsoft.AspNetCore.Hosting.Server;
using Microsoft.AspNetCore.Hosting.Server.Features;
using Microsoft.AspNetCore.Mvc.Testing;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.DependencyInjection;
using ralrero.data.DataAccess;
using backend::ralrero.host;

namespace ralrero.client.Tests;

/// <summary>
/// The back end's start (the host with its integration routes and hub) on 127.0.0.1 and a free
/// port, against the PostgreSQL database of its settings.
/// </summary>
public sealed class BackEnd : IAsyncDisposable
{
    private readonly WebApplicationFactory<IntegrationHub> _factory = new();

    /// <summary>The address that ralreRo:BaseAddress names (with the trailing slash).</summary>
    public string ApiAddress { get; }

    public BackEnd()
    {
        _factory.UseKestrel(options => options.Listen(IPAddress.Loopback, 0));
        _factory.StartServer();
        ApiAddress = _factory.Services.GetRequiredService<IServer>().Features.Get<IServerAddressesFeature>()!.Addresses.Single() + IntegrationEndpoints.ApiPath + "/";
    }

    /// <summary>A service of the back end, in a scope of its own.</summary>
    public async Task<TResult> Call<TService, TResult>(Func<TService, Task<TResult>> call) where TService : notnull
    {
        using var scope = _factory.Services.CreateScope();
        return await call(scope.ServiceProvider.GetRequiredService<TService>());
    }

    /// <summary>Account and person ids of a login, from the back end's database.</summary>
    public Task<(int Id, int Lid)> Account(string login) =>
        Call<ralreroContext, (int, int)>(async context =>
        {
            var account = await context.Uzytkownicies.SingleAsync(user => user.Login == login);
            return (account.Id, account.Lid);
        });

    public ValueTask DisposeAsync() => _factory.DisposeAsync();
}
