/*
 * Keeps a SignalR link to the hub for one session. Connect builds a new HubConnection, registers
 * the message handlers, starts the connection, stores the session id and sends "Join". Incoming
 * speech and voice-list messages are logged at Trace level and re-raised through
 * Events.Discussion. After an automatic reconnect, the stored SessionId is used to send "Join"
 * again. Disconnect requires the Connected state, removes the handlers, sends "Leave", clears
 * SessionId, then stops and disposes the connection.
 */
using ralrero.client.Authorization.Extensions;
using ralrero.client.Authorization.Interfaces;
using ralrero.client.Events;
using ralrero.client.Events.Discussion.Args;
using ralrero.client.Exceptions;
using ralrero.client.ResourceServices.Interfaces;
using ralrero.data.DTOs.InteractiveDTO;
using ralrero.data.DTOs.SignalRDTO.Discussion;
using Microsoft.AspNetCore.SignalR.Client;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;
using Microsoft.Extensions.Logging.Configuration;

namespace ralrero.client.ResourceServices
{
    internal class ralreRoRealTime : IeSesjaRealTime
    {
        private readonly ILogger<ralreRoRealTime> _logger;
        private readonly HttpClient _client;
        private readonly IAccessTokenEnsuer _accessTokenEnsuer;
        private readonly IeSesjaCredentialManagerService _credentialManagerService;
        private readonly IConfiguration _config;

        /// <summary>
        /// Set by Connect and cleared by Disconnect; the reconnect handler reads it, and a null
        /// value there makes the rejoin throw.
        /// </summary>
        private int? SessionId;

        public ralreRoRealTime(
            ILogger<ralreRoRealTime> logger,
            HttpClient client,
            IAccessTokenEnsuer accessTokenEnsuer,
            IeSesjaCredentialManagerService credentialManagerService,
            IConfiguration config
        )
        {
            this._logger = logger;
            this._client = client;
            this._accessTokenEnsuer = accessTokenEnsuer;
            this._credentialManagerService = credentialManagerService;
            this._config = config;
        }

        /// <summary>
        /// Null until the first Connect and replaced by each later Connect. Before that, the
        /// null-forgiving access in Disconnect throws NullReferenceException, which is logged and
        /// rethrown.
        /// </summary>
        private HubConnection? _hubConnection;

        private ralreRoClientEvents _events = new ralreRoClientEvents();
        /// <summary>
        /// A null assignment installs a fresh instance, so callbacks can dereference Events without
        /// a check; handlers on the replaced instance stop receiving events.
        /// </summary>
        public ralreRoClientEvents Events { get => _events; set { if (value == null) _events = new(); else _events = value; } }

        /// <summary>
        /// Reads "ralreRo:BaseAddress" from configuration and throws if it is missing. It strips
        /// one trailing slash, so "base/" becomes "base" but "base//" becomes "base/".
        /// </summary>
        private string NormalizeBaseAddress()
        {
            var baseAddress = this._config["ralreRo:BaseAddress"] ?? throw new ArgumentNullException("Brak bazowego adresu lorroLia.pl");
            // Only a single trailing slash is removed before the hub path is appended.
            if (baseAddress.EndsWith("/"))
                baseAddress = baseAddress.Substring(0, baseAddress.Length - 1);
            return baseAddress;
        }

        private void ParametrizeConnection()
        {
            // The URL is the normalized base address followed by the credential manager's hub
            // address, and a null hub address throws. WithToken uses the HttpClient and the token
            // ensurer, and automatic reconnect is enabled.
            _hubConnection = new HubConnectionBuilder()
                .WithUrl(NormalizeBaseAddress() + (_credentialManagerService.GetHubAddress() ?? throw new ArgumentNullException("Brak adresu huba")))
                .WithToken(_client, _accessTokenEnsuer)                
                .WithAutomaticReconnect()
                 .ConfigureLogging(logging =>
                 {
                     logging.AddConsole();
                     logging.AddDebug();
                     logging.AddConfiguration();
                     // Connection logging goes to the console, debug output and configuration at
                     // Trace level, the most verbose setting.
                     logging.SetMinimumLevel(LogLevel.Trace);
                 })
                .Build();

            // Handlers are registered right after Build, before Connect calls StartAsync.
            SubscribeSignalR();
        }

        public async Task Connect(int? sessionId)
        {
            try
            {
                ParametrizeConnection();
                // The connection must be started before "Join" can be sent.
                await _hubConnection!.StartAsync();
                // Stored before "Join" so the Reconnected handler can rejoin the same session.
                SessionId = sessionId;
                // A null sessionId throws here after the connection has started; the catch then
                // disposes that connection.
                await _hubConnection.SendAsync("Join", sessionId ?? throw new ArgumentNullException("Brak sessionId"));
            }
            catch (Exception ex)
            {
                // Disposes whatever connection was built before the failure; the field keeps
                // pointing at that disposed instance.
                if(_hubConnection != null)
                    await _hubConnection.DisposeAsync();
                _logger.LogError(ex, "Błąd podczas nawiązywania komunikacji SignalR z ralreRo.pl");
                throw;
            }
        }

        public async Task Disconnect(int? sessionId)
        {
            try
            {
                // Any state other than Connected, including Reconnecting, makes this throw before
                // anything is sent.
                if (_hubConnection!.State != HubConnectionState.Connected)
                    throw new ralreRoRealTimeNotConnectedException("Nie można zakończyć połączenia na niepodłączonym gnieździe");

                // Handlers are removed before "Leave", so no further events reach subscribers
                // during the shutdown.
                UnSubscribeSignalR();

                // Sends the sessionId argument, not the stored SessionId, so the caller must pass
                // the session it joined.
                await _hubConnection.SendAsync("Leave", sessionId);
                SessionId = null;
                // Stop comes before dispose; the disposed connection stays in the field until the
                // next Connect replaces it.
                await _hubConnection.StopAsync();
                await _hubConnection.DisposeAsync();
            }
            catch (Exception e)
            {
                _logger.LogError(e, "Błąd podczas kończenia komunikacji SignalR z ralreRo.pl");
                throw;
            }
        }

        private void SubscribeSignalR()
        {
            // Each speech message is logged at Trace level and re-raised to subscribers with this
            // instance as sender.
            _hubConnection!.On<DiscussActiveDTO>("UserStartSpeech", obj =>
            {
                _logger.LogTrace($"UserStartSpeech -> {obj.Name} {obj.CameraIp} {obj.CameraOverlay} {obj.CameraPosition}");                
                Events.Discussion.HandlerStartSpeech(this, new StartSpeechArg(obj));
            });

            _hubConnection!.On<DiscussActiveDTO>("UserEndSpeech", obj =>
            {
                _logger.LogTrace($"UserEndSpeech -> {obj.Name} {obj.CameraIp} {obj.CameraOverlay} {obj.CameraPosition}");
                Events.Discussion.HandlerEndSpeech(this, new EndSpeechArg(obj));
            });
            
            // Logs every entry and then passes the same collection instance on to VoiceListChanged
            // subscribers.
            _hubConnection!.On<IEnumerable<DiscussionItemDTO>>("VoiceRequestListChanged", collection =>
            {
                // Select is lazy; string.Join below enumerates it, and Type?.Name logs empty text
                // when Type is null.
                var entries = collection.Select<DiscussionItemDTO, string>(item => $"{item.UserId} {item.Name} {item.Surname} -> {item.IsActive} {item.TurnOff} {item.Camera} {item.Microphone} {item.Type?.Name}");
                _logger.LogTrace("VoiceRequestListChanged -> " + string.Join("\n\r", entries));
                Events.Discussion.HandlerVoiceListChanged(this, new VoiceListChangedArg(collection));
            });

            // Re-joins the session after each automatic reconnect.
            _hubConnection!.Reconnected += _hubConnection_Reconnected;
        }

        /// <summary>
        /// Remove unregisters every handler for a method name; the Reconnected handler is detached
        /// separately.
        /// </summary>
        private void UnSubscribeSignalR()
        {
            _hubConnection!.Remove("UserStartSpeech");
            _hubConnection!.Remove("UserEndSpeech");            
            _hubConnection!.Remove("VoiceRequestListChanged");

            _hubConnection!.Reconnected -= _hubConnection_Reconnected;
        }

        /// <summary>
        /// A null SessionId throws inside the reconnect callback instead of sending "Join".
        /// </summary>
        private async Task _hubConnection_Reconnected(string arg)
        {
            // Re-sends "Join" with the session stored by Connect.
            await _hubConnection!.SendAsync("Join", SessionId ?? throw new ArgumentNullException("Brak sessionId"));
        }
    }
}
