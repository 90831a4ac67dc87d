/*
 * Immutable payload that hands the DiscussActiveDTO from the hub's "UserStartSpeech" message to
 * StartSpeech subscribers.
 */
using ralrero.client.Events;
using ralrero.client.Events.Discussion;
using ralrero.data.DTOs.SignalRDTO.Discussion;

namespace ralrero.client.Events.Discussion.Args
{
    public class StartSpeechArg
    {
        public DiscussActiveDTO Data { get; }

        public StartSpeechArg(DiscussActiveDTO data)
        {
            this.Data = data;
        }
    }
}
