/*
 * Carries the number parsed from the second pipe field of a kw_open command.
 */
namespace ralreRo.WebSocketClient.Events.Args
{
    public class CheckQuorumStartArgs
    {
        public CheckQuorumStartArgs(int quorumID)
        {
            QuorumID = quorumID;
        }

        public int QuorumID { get; private set; }
    }
}
