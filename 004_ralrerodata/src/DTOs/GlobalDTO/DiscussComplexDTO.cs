/*
 * Pairs the current speech with the list of discussion requests; both may be null.
 */
using ralrero.data.DTOs.InteractiveDTO;
using ralrero.data.DTOs.SignalRDTO.Discussion;

namespace ralrero.data.DTOs.GlobalDTO
{
    public class DiscussComplexDTO
    {
        public DiscussActiveDTO? CurrentSpeech { get; set; }
        public IEnumerable<DiscussionItemDTO>? DiscussRequestList { get; set; }
    }
}
