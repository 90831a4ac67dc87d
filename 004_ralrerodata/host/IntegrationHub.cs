using Microsoft.AspNetCore.Authorization;
using Microsoft.AspNetCore.SignalR;

namespace ralrero.host
{
    /// <summary>
    /// Hub integracji (menedżer kamer przez ralrero.client): klient dołącza do grupy sesji i dostaje
    /// UserStartSpeech, UserEndSpeech i VoiceRequestListChanged tej sesji.
    /// </summary>
    [Authorize]
    public class IntegrationHub : Hub
    {
        /// <summary>Adres huba względem adresu API (HubAddress w odpowiedzi logowania integracji).</summary>
        public const string Address = "/hubs/integration";

        public static string Group(int sessionId) => $"sesja-{sessionId}";

        public Task Join(int sessionId)
        {
            return Groups.AddToGroupAsync(Context.ConnectionId, Group(sessionId));
        }

        public Task Leave(int? sessionId)
        {
            return sessionId is null ? Task.CompletedTask : Groups.RemoveFromGroupAsync(Context.ConnectionId, Group(sessionId.Value));
        }
    }
}
