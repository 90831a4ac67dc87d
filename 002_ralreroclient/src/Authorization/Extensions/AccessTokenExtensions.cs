using System.Net.Http.Headers;
using ralrero.client.Authorization.Interfaces;
using ralrero.client.Exceptions;
using Microsoft.AspNetCore.Http.Connections.Client;
using Microsoft.AspNetCore.SignalR.Client;
using Microsoft.Extensions.DependencyInjection;

namespace ralrero.client.Authorization.Extensions;

public static class AccessTokenExtensions
{
    /// <summary>
    /// Ustawia nagłówek Authorization: Bearer z aktualnym tokenem. Przed zalogowaniem tokenu nie ma,
    /// więc żądanie idzie bez nagłówka (tak przechodzą wywołania logowania).
    /// </summary>
    public static HttpClient WithToken(this HttpClient client, IAccessTokenEnsuer accessTokenEnsuer)
    {
        var token = accessTokenEnsuer.GetAccessToken();
        client.DefaultRequestHeaders.Authorization = string.IsNullOrEmpty(token) ? null : new AuthenticationHeaderValue("Bearer", token);
        return client;
    }

    /// <summary>
    /// Połączenie SignalR przekazuje token przy każdym (ponownym) połączeniu wraz z domyślnymi
    /// nagłówkami klienta HTTP; bez tokenu połączenie nie jest nawiązywane.
    /// </summary>
    public static IHubConnectionBuilder WithToken(this IHubConnectionBuilder builder, HttpClient client, IAccessTokenEnsuer accessTokenEnsuer)
    {
        builder.Services.Configure<HttpConnectionOptions>(options =>
        {
            foreach (var header in client.DefaultRequestHeaders.Where(header => header.Key != "Authorization"))
                options.Headers[header.Key] = string.Join(",", header.Value);

            options.AccessTokenProvider = () =>
            {
                var token = accessTokenEnsuer.GetAccessToken();
                if (string.IsNullOrEmpty(token))
                    throw new ralreRoMissingCredentialException("Brak tokenu dostępu");
                return Task.FromResult<string?>(token);
            };
        });
        return builder;
    }
}
