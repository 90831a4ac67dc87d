/*
 * Registers the client as one shared instance, so every consumer sees the same Events object and
 * the same connection.
 */
using ralreRo.WebSocketClient.Interface;
using Microsoft.Extensions.DependencyInjection;

namespace ralreRo.WebSocketClient.ServiceCollectionExtensions
{
    public static class ralreRoWebSocketExtensions
    {
        public static void AddeSesjaWebSocket(this IServiceCollection services)
        { 
            services.AddSingleton<IeSesjaWSClient, ralreRoWSClient>();
        }
    }
}
