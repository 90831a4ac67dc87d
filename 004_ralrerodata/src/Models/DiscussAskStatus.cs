using System.Diagnostics.CodeAnalysis;
using System.Linq;

namespace ralrero.data.Models
{
    /// <summary>
    /// Values start at 1, so 0 is no status. The guest-list and request-list values here are 3 and
    /// 2, unlike 0 and 1 in DiscussGiveSpeechSource, so a direct cast between them is wrong.
    /// </summary>
    public enum DiscussAskStatus
    {
        /// <summary>
        /// New, user asks for speech
        /// </summary>
        AddToRequestList = 1,
        /// <summary>
        /// Voice given from the request list
        /// </summary>
        GiveVoiceFromRequestList = 2,
        /// <summary>
        /// Voice given from the guest list
        /// </summary>
        GiveVoiceFromGuestList = 3,
        /// <summary>
        /// User deleted from the list
        /// </summary>
        RemovedFromList = 4,
        /// <summary>
        /// User speech ended
        /// </summary>
        EndUserSpeech = 5
    }
}
