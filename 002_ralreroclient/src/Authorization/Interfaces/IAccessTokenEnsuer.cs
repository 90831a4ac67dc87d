namespace ralrero.client.Authorization.Interfaces;

/// <summary>
/// Dostarcza token dostępu do systemu zewnętrznego
/// </summary>
public interface IAccessTokenEnsuer
{
    /// <summary>
    /// Aktualny token dostępu; null przed zalogowaniem
    /// </summary>
    string? GetAccessToken();
}
