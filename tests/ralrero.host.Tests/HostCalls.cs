using Microsoft.Extensions.DependencyInjection;

// Testy dzielą jedną bazę, a kadencja ma jedną sesję prowadzoną (AktywneSesje): jeden test naraz.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace ralrero.host.Tests;

/// <summary>One service call in a request of its own, as the web host makes each call.</summary>
public static class HostCalls
{
    public static async Task<T> Call<TService, T>(this HostFixture host, Func<TService, Task<T>> call) where TService : notnull
    {
        using var scope = host.Request();
        return await call(scope.ServiceProvider.GetRequiredService<TService>());
    }

    public static async Task Call<TService>(this HostFixture host, Func<TService, Task> call) where TService : notnull
    {
        using var scope = host.Request();
        await call(scope.ServiceProvider.GetRequiredService<TService>());
    }
}
