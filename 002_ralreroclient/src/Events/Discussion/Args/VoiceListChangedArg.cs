/*
 * Payload for VoiceListChanged that stores the exact collection reference it is given, as received
 * from the "VoiceRequestListChanged" hub message.
 */
using ralrero.client.Events;
using ralrero.client.Events.Discussion;
using ralrero.data.DTOs.InteractiveDTO;

namespace ralrero.client.Events.Discussion.Args
{
    public class VoiceListChangedArg
    {
        public IEnumerable<DiscussionItemDTO> List { get; }

        public VoiceListChangedArg(IEnumerable<DiscussionItemDTO> list)
        {
            this.List = list;
        }
    }
}
