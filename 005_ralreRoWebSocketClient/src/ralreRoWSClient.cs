using ralreRo.WebSocketClient.Enums;
using ralreRo.WebSocketClient.Events;
using ralreRo.WebSocketClient.Events.Args;
using ralreRo.WebSocketClient.Interface;
using Microsoft.Extensions.Logging;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using SocketIOClient;
using System;
using System.Threading.Tasks;

namespace ralreRo.WebSocketClient
{
    /// <summary>
    /// klasa implementuj¹ca komunikacjê z serwerem websocket za pomoc¹ socket.oi
    /// </summary>
    internal class ralreRoWSClient : IeSesjaWSClient
    {
        private ralreRoWebSockeClientEvents _events = new ralreRoWebSockeClientEvents();
        private readonly ILogger<ralreRoWSClient> logger;

        private string SocketAddress = string.Empty;
        private int Rid = 0;
        private SocketIO Socket = null;
        private bool IsParametrized = false;

        /// <summary>
        /// konstruktor wymaga ILogger w konstruktorze (jest to mechanizm Dependency Injection)
        /// </summary>
        /// <param name="logger"></param>
        public ralreRoWSClient(ILogger<ralreRoWSClient> logger)
        {
            this.logger = logger;
        }

        /// <summary>
        /// w³aœciwoœc publiczna do której mo¿na przypisaæ definicje procedur obs³ugi dla tych zdarzeñ które wywo³aj¹ je podczas
        /// nasz³uchu komend serwera ws
        /// </summary>
        public ralreRoWebSockeClientEvents Events
        {
            get
            {
                return _events;
            }
            private set
            {
                if (value == null)
                    _events = new ralreRoWebSockeClientEvents();
                else
                    _events = value;
            }
        }

        /// <summary>
        /// wykonuje próbê po³¹czenia z instancj¹ serwera websocket przetrzymywan¹ w prywatnym obiekcie Socket
        /// </summary>
        public async Task Connect()
        {
            // Connect is a no-op until SetConnectionParamater has been called.
            if (!(IsParametrized)) return;

            if (Socket == null) return;
            await Socket.ConnectAsync();
        }

        /// <summary>
        /// parametryzuje po³¹czenie z serwerem websocket 
        /// </summary>
        /// <param name="SocketAddress">adres serwera</param>
        /// <param name="Rid">numer sali</param>
        public void SetConnectionParamater(string SocketAddress, int Rid)
        {
            // Each call builds a new SocketIO; the previous instance is unsubscribed and
            // disconnected first.
            this.SocketAddress = SocketAddress;
            this.Rid = Rid;
            ParametrizeClient();
        }

        /// <summary>
        /// parametryzuje komponent Socket (instancja klasy SocketIO)
        /// </summary>
        private void ParametrizeClient()
        {
            if (Socket != null)
            {
                var previous = Socket;
                previous.OnConnected -= Socket_OnConnected;
                previous.OnDisconnected -= Socket_OnDisconnected;
                previous.OnPing -= Socket_OnPing;
                previous.OnPong -= Socket_OnPong;
                _ = previous.DisconnectAsync();
            }

            // Reconnect waits start at 1000 ms and are capped at 5000 ms.
            Socket = new SocketIO(SocketAddress, new SocketIOOptions
            {
                Reconnection = true,
                ReconnectionDelay = 1000,
                ReconnectionDelayMax = 5000,

            });

            Socket.OnConnected += Socket_OnConnected;
            Socket.OnDisconnected += Socket_OnDisconnected;
            Socket.OnAny((name, response) => Socket_OnReceivedEvent(Socket, new ReceivedEventArgs(name, response)));

            Socket.OnPing += Socket_OnPing;
            Socket.OnPong += Socket_OnPong;

            IsParametrized = true;
        }


        //jak na razie nie wykorzystujemy
        private void Socket_OnPong(object? sender, TimeSpan e)
        {

        }
        private void Socket_OnPing(object? sender, EventArgs e)
        {

        }

        /// <summary>
        /// w tej procedurze nastêpuje analiza komunikatów otrzymywanych z serwera, powinny to byæ komendy w formie poni¿ej
        /// "command|4|1" polecenia oddzielane "kresk¹ pionow¹" i zawieraj¹ce nazwê komendy, id moderatora który wys³a³ komende
        /// oraz ew argumenty np. token w przypadku komendy glosowanie
        /// </summary>
        /// <param name="sender">obiekt publikuj¹cy</param>
        /// <param name="e">argumenty otrzymanej komunikacji</param>
        private void Socket_OnReceivedEvent(object? sender, ReceivedEventArgs e)
        {
            // Only the "command" event is parsed; any other event name from the server is dropped
            // without raising UnknownCommand.
            if (!e.Event.Equals("command")) return;

            //wyci¹gniêcie w formie ci¹gu podstawowych parametrów komunikatu z serwera
            string serverCommand = Convert.ToString(e.Response.GetValue(0));

            logger.LogTrace("WebSocket: " + serverCommand);

            if (string.IsNullOrEmpty(serverCommand)) return;

            // pobranie aktywnych u¿ytkowników na sali
            if (serverCommand.Contains("getactive"))
            {
                this.Events.HandlerGetActiveUsers(this, new GetActiveUsersArgs());
            }

            else if (serverCommand.Contains("api_dlistchanged"))
            {
                if(!serverCommand.Contains("|")) return;
                string[] paramsTab = serverCommand.Split("|");
                // Fewer than three fields means no state value, so the command is dropped rather
                // than raised with a default.
                if (paramsTab.Length < 3) return;
                // Convert.ToInt32 throws on a non-numeric field, and that exception escapes this
                // handler.
                int userId = Convert.ToInt32(paramsTab[1]);
                // The cast does not check the value against DiscussState, so a number like 9
                // arrives as an undefined enum value.
                DiscussState state = (DiscussState)Convert.ToInt32(paramsTab[2]);

                // A userId of 0 is logged and not raised, so subscribers only ever see nonzero ids
                // here.
                if (userId == 0)
                {
                    logger.LogWarning("Received discussion list changed command with userId 0. Command: " + serverCommand);
                    return;
                }
                else
                    this.Events.HandlerDiscussionListChanged(this, new DiscussionListChangedArgs(userId, state));

            }

            // polecenia komendy g³osowanie
            else if (serverCommand.Contains("glosowanie"))
            {
                // fragment zawieraj¹cy parametry g³osowania
                if (!serverCommand.Contains("|")) return;
                string[] paramsTab = serverCommand.Split("|");
                if (paramsTab.Length < 3) return;

                //we formacie g³osowanie|voteId|voteToken|isCheckPresent
                int voteID = Convert.ToInt32(paramsTab[1]);
                string voteToken = paramsTab[2];
                bool isCheck = false;
                // The fourth field is optional; only the exact text "1" turns isCheck on, anything
                // else or no field leaves it false.
                if(paramsTab.Length > 3)
                {
                    if (paramsTab[3].Equals("1")) isCheck = true;
                }

                //zdarzenie
                this.Events.HandlerVoteStartRequest(this, new VoteStartRequestArgs(voteID, voteToken, isCheck));
            }

            // pobranie wyników aktywnego g³osowania
            else if (serverCommand.Contains("voteresult"))
            {
                this.Events.HandlerVoteResultRequest(this, new VoteResultRequestArgs());
            }

            // anulowanie aktywnego g³osowania
            else if (serverCommand.Contains("cancelvote"))
            {
                this.Events.HandlerVoteCancelRequest(this, new VoteCancelRequestArgs());
            }
            else if (serverCommand.Contains("kw_open"))
            {
                // No check for "|" here: "kw_open" alone splits into one field and is dropped by
                // the length test.
                var commandTab = serverCommand.Split("|");
                if (commandTab.Length < 2) return;
                int quorumStartID = Convert.ToInt32(commandTab[1]);
                this.Events.HandlerCheckQuorumStart(this, new CheckQuorumStartArgs(quorumStartID));
            }
            else
            {
                // Any non-empty command matching no keyword is passed on whole, so subscribers can
                // see formats this parser does not know.
                this.Events.HandlerUnknownCommand(this, new UnknownCommandArgs(serverCommand));
            }
        }

        /// <summary>
        /// wystêpuje po pomyœlnym roz³¹czeniu
        /// </summary>
        /// <param name="sender">publikuj¹cy</param>
        /// <param name="e">argumenty zdarzenia</param>
        private void Socket_OnDisconnected(object? sender, string e)
        {
            this.Events.HandlerSocketDisconnected(this, new SocketDisconnectedArgs());
        }
        /// <summary>
        /// wykonuje siê gdy po³¹czenie jest ustanowione
        /// </summary>
        /// <param name="sender">publikuj¹cy</param>
        /// <param name="e">argumenty zdarzenia</param>
        private async void Socket_OnConnected(object? sender, EventArgs e)
        {
            await Socket.EmitAsync("viewerconsole", Rid);
            this.Events.HandlerSocketConnected(this, new SocketConnectedArgs());
        }

        /// <summary>
        /// roz³¹cza siê z serwerem websocket
        /// </summary>
        public async Task Disconnect()
        {
            if (Socket == null) return;
            if (Socket.Connected) await Socket.DisconnectAsync();
            // After DisconnectAsync the library's OnDisconnected may raise SocketDisconnected as
            // well, so subscribers can get it twice.
            if(!(Socket.Connected) && Socket.Disconnected) this.Events.HandlerSocketDisconnected(this, new SocketDisconnectedArgs());
        }
    }

    internal sealed record ReceivedEventArgs(string Event, SocketIOResponse Response);
}
