using ralrero.client.ResourceServices;
using ralrero.client.ResourceServices.Interfaces;
using ralrero.client.Authorization;
using ralrero.client.Authorization.Interfaces;
using Microsoft.Extensions.DependencyInjection;
using ralrero.client.Serialization.Interfaces;
using ralrero.client.Serialization;

namespace ralrero.client.ServiceCollectionExtensions;

public static class ralreRoClientConfiguration
{
    public static void AddeSesjaClientHttp(this IServiceCollection services)
    {

        // dodaj serwis HTTP Client        
        services.AddTransient<ralreRoClientHandler>();
        // The typed client gets a new ralreRoClientHandler from the container as its primary
        // handler, so certificate options set in that handler apply to every request.
        services.AddHttpClient<ralreRoClient>()
        .ConfigurePrimaryHttpMessageHandler<ralreRoClientHandler>();

    }

    public static void AddeSesjaResourcesServices(this IServiceCollection services)
    {
        services.AddTransient<IeSesjaIntegrationService, ralreRoIntegrationService>();
        services.AddTransient<IeSesjaCadenceService, ralreRoCadenceService>();
        services.AddTransient<IeSesjaCameraTypeService, ralreRoCameraTypeService>();
        services.AddTransient<IeSesjaCameraLayoutService, ralreRoCameraLayoutService>();
        services.AddTransient<IeSesjaCameraSettingService, ralreRoCameraSettingService>();
        services.AddTransient<IeSesjaVmixService, ralreRoVmixService>();
        services.AddTransient<IeSesjaSessionService, ralreRoSessionService>();
        services.AddTransient<IeSesjaAuthService, ralreRoAuthService>();
        // The credential manager is a singleton, so all transient services share one login state;
        // registering it as transient would lose the token after Login.
        services.AddSingleton<IeSesjaCredentialManagerService, ralreRoCredentialManagerService>();
        // AccessTokenEnsuer and Serializer are singletons and are shared across all HttpClient
        // instances created for ralreRoClient.
        services.AddSingleton<IAccessTokenEnsuer, AccessTokenEnsuer>();
        services.AddSingleton<ISerializer, Serializer>();
    }

    public static void AddeSesjaSignalRClient(this IServiceCollection services)
    {
        services.AddSingleton<IeSesjaRealTime, ralreRoRealTime>();
    }
}
