using System.Text;
using ralrero.client.Authorization.Interfaces;
using ralrero.client.Exceptions;
using ralrero.client.Serialization.Interfaces;
using Microsoft.Extensions.Configuration;
using ralrero.client.Authorization.Extensions;
using Microsoft.Extensions.Logging;
using ralrero.client.Enums;
using System.Web;

namespace ralrero.client.ResourceServices;

/// <summary>
/// Klient HTTP
/// </summary>
internal class ralreRoClient
{
    private ILogger<ralreRoClient> _logger;
    private readonly HttpClient _client;
    private readonly ISerializer _serializer;
    private readonly IAccessTokenEnsuer _accessTokenEnsuer;

    public ralreRoClient(ILogger<ralreRoClient> logger, HttpClient client, ISerializer serializer, IAccessTokenEnsuer accessTokenEnsuer, IConfiguration configuration)
    {
        _logger = logger;
        // The configuration key ralreRo:BaseAddress is required; relative uris such as
        // "auth/integration-login" are resolved against it, so a missing key fails on
        // construction.
        client.BaseAddress = new Uri(configuration["ralreRo:BaseAddress"] ?? throw new ArgumentNullException("Brak bazowego adresu portal.example"));
        // A 90-second timeout applies to every call made through this client, and exceeding it
        // raises TaskCanceledException.
        client.Timeout = TimeSpan.FromSeconds(90);
        _client = client;
        _serializer = serializer;
        _accessTokenEnsuer = accessTokenEnsuer;
    }

    /// <summary>
    /// Dodaj zasób
    /// </summary>
    /// <typeparam name="TResponse"></typeparam>
    /// <typeparam name="TRequest"></typeparam>
    /// <param name="uri"></param>
    /// <param name="rquest"></param>
    /// <returns></returns>
    /// <exception cref="ralreRoException"></exception>
    public async Task<TResponse?> AddResource<TResponse, TRequest>(string uri, TRequest rquest)
    {
        var serializedObject = _serializer.Serialize(rquest);
        using var content = new StringContent(serializedObject, Encoding.UTF8, "application/json");

        // WithToken is called on every request, so the current token from the shared ensurer is
        // used each time.
        using var response = await _client.WithToken(_accessTokenEnsuer).PostAsync(uri, content);

        // HandleErrorResponse always throws, so deserialization runs only on success statuses.
        if (!response.IsSuccessStatusCode)
        {
            await HandleErrorResponse(response, ResourceOperationType.AddResource, uri, serializedObject);
        }

        return await GetJsonContentFromResponse<TResponse>(response);
    }

    /// <summary>
    /// Pobierz zasób
    /// </summary>
    /// <typeparam name="T"></typeparam>
    /// <param name="uri"></param>
    /// <param name="param"></param>
    /// <returns></returns>
    /// <exception cref="ralreRoException"></exception>
    public async Task<T?> GetResource<T>(string uri, params object[] param)
    {
        // The uri is a composite format string; a literal '{' or '}' in it would make
        // string.Format throw.
        var requestUri = string.Format(uri, param);
        using var response = await _client.WithToken(_accessTokenEnsuer).GetAsync(requestUri);

        if (!response.IsSuccessStatusCode)
        {
            await HandleErrorResponse(response, ResourceOperationType.GetResource, requestUri, string.Empty);
        }

        return await GetJsonContentFromResponse<T>(response);
    }

    public async Task<HttpResponseMessage> DeleteResource(string uri)
    {
        // The response is disposed when this method returns, so callers must not read its content.
        using var response = await _client.WithToken(_accessTokenEnsuer).DeleteAsync(uri);

        if (!response.IsSuccessStatusCode)
        {
            // Delete failures are reported with the GetResource operation type.
            await HandleErrorResponse(response, ResourceOperationType.GetResource, uri, string.Empty);
        }

        return response;
    }

    /// <summary>
    /// Metoda zgłaszająca wyjątek ralreRoException przy wywołaniu Add/Get/Update/Delete
    /// </summary>
    /// <param name="responseMessage"></param>
    /// <param name="operationType"></param>
    /// <param name="requestUri"></param>
    /// <param name="requestData"></param>
    /// <returns></returns>
    /// <exception cref="ralreRoException"></exception>
    private async Task HandleErrorResponse(HttpResponseMessage responseMessage, ResourceOperationType operationType, string requestUri, string requestData)
    {
        // The body is read as text so the server's error message ends up in the exception message.
        var errorMessage = await responseMessage.Content.ReadAsStringAsync();
        throw new ralreRoException(
            $"Błąd przy wykonywaniu operacji (HTTP code = {(int)responseMessage.StatusCode}, Message: {errorMessage})",
            requestUri: requestUri,
            requestData: requestData,
            statusCode: responseMessage.StatusCode,
            operationType: operationType);
    }

    /// <summary>
    /// Funcja pobierająca dane w formacie JSON
    /// </summary>
    /// <typeparam name="T">Object z danymi</typeparam>
    /// <param name="response">Treść odpowiedzi</param>
    /// <returns></returns>
    /// <exception cref="Newtonsoft.Json.JsonException"></exception>
    private async Task<T?> GetJsonContentFromResponse<T>(HttpResponseMessage response)
    {
        try
        {
            var content = await response.Content.ReadAsStringAsync();

            // For string results, the raw body is returned without JSON parsing.
            if (typeof(T) == typeof(string))
                return (T)Convert.ChangeType(content, typeof(T));

            return _serializer.Deserialize<T>(content);
        }
        catch (Newtonsoft.Json.JsonReaderException e)
        {
            _logger.LogError(e, $"Nieprawidłowy JSON");
            // Only JsonReaderException is wrapped; the new exception does not carry the original
            // as an inner exception.
            throw new Newtonsoft.Json.JsonException("Nieprawidłowy JSON");
        }
    }

    /// <summary>
    /// Konwertuj object na query string
    /// </summary>
    /// <typeparam name="T"></typeparam>
    /// <param name="obj"></param>
    /// <returns></returns>
    private static string ToQueryString<T>(T obj)
    {
        // Properties with null values are skipped, and the remaining values are URL-encoded, for
        // example Id=5&Name=a+b.
        var properties = from p in (obj?.GetType() ?? typeof(T)).GetProperties()
                         where p.GetValue(obj, null) != null
                         select p.Name + "=" + HttpUtility.UrlEncode(p?.GetValue(obj).ToString());

        return string.Join("&", properties ?? Enumerable.Empty<string>());
    }
}
