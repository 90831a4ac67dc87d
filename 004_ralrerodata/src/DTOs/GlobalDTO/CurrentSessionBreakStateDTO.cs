/*
 * State of a session break: council and session ids, start time, an integer Duration and a
 * nullable SessionBreakState.
 */
using ralrero.data.DTOs.SignalRDTO.Session;

namespace ralrero.data.DTOs.GlobalDTO
{
    public class CurrentSessionBreakStateDTO
    {
        public int CouncilId { get; set; }
        public int Duration { get; set; }
        public int SessionId { get; set; }
        public DateTime StartTime { get; set; }
        public SessionBreakState? State { get; set; }
    }
}
