/*
 * Contract for the client: call SetConnectionParamater before Connect, which returns without
 * connecting until then.
 */
using ralreRo.WebSocketClient.Events;
using System.Threading.Tasks;

namespace ralreRo.WebSocketClient.Interface
{

    public interface IeSesjaWSClient
    {
        void SetConnectionParamater(string socketAddress, int rid);
        ralreRoWebSockeClientEvents Events { get; }

        Task Connect();
        Task Disconnect();

    }
}
