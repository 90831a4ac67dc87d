/*
 * Empty argument types for events that carry no data: the client creates a fresh instance whenever
 * a getactive, voteresult or cancelvote command arrives, or when the socket connects or
 * disconnects.
 */
namespace ralreRo.WebSocketClient.Events.Args
{


    public class GetActiveUsersArgs
    {
        public GetActiveUsersArgs()
        {
        }
        
    }


    public class SocketConnectedArgs
    {
        public SocketConnectedArgs()
        {
        }
    }

    public class SocketDisconnectedArgs
    {
        public SocketDisconnectedArgs()
        {
        }
    }

    public class VoteCancelRequestArgs
    {
        public VoteCancelRequestArgs()
        {
            
        }
    }

    public class VoteResultRequestArgs
    {
        public VoteResultRequestArgs()
        {
        }
    }
}
