/*
 * Holds the user id and state parsed from an api_dlistchanged command; the client drops commands
 * whose id is 0.
 */
using ralreRo.WebSocketClient.Enums;

namespace ralreRo.WebSocketClient.Events.Args
{
    public class DiscussionListChangedArgs
    {
        public int UserId { get; }

        public DiscussState State { get; }

        public DiscussionListChangedArgs(int userId, DiscussState state)
        {
            UserId = userId;
            State = state;
        }
    }
}
