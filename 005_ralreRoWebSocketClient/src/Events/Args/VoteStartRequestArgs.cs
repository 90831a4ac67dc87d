/*
 * Holds a vote start parsed from a glosowanie|id|token|flag command; IsCheckPresent is true only
 * when the optional fourth field equals "1".
 */
namespace ralreRo.WebSocketClient.Events.Args
{



    public class VoteStartRequestArgs
    {
        public VoteStartRequestArgs(int voteID, string voteToken, bool isCheckPresent = false)
        {
            VoteID = voteID;
            VoteToken = voteToken;
            IsCheckPresent = isCheckPresent;
        }

        public int VoteID { get; private set; }
        public string VoteToken { get; private set; }
        public bool IsCheckPresent { get; private set; }
    }
}
