/*
 * Source of a granted speech: GuestList 0, RequestList 1, numbered implicitly.
 */
namespace ralrero.data.DTOs.SignalRDTO.Discussion
{
    public enum DiscussGiveSpeechSource
    {
        GuestList,

        RequestList
    }
}
