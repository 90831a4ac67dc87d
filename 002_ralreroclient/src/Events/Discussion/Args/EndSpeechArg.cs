/*
 * Immutable payload that hands the DiscussActiveDTO from the hub's "UserEndSpeech" message to
 * EndSpeech subscribers.
 */
using ralrero.client.Events;
using ralrero.client.Events.Discussion;
using ralrero.data.DTOs.SignalRDTO.Discussion;

namespace ralrero.client.Events.Discussion.Args
{
    public class EndSpeechArg
    {
        public DiscussActiveDTO Data { get; }

        public EndSpeechArg(DiscussActiveDTO data)
        {
            this.Data = data;
        }
    }
}
