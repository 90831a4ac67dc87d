/*
 * An unset SessionBreakState defaults to 0, which here means Active.
 */
namespace ralrero.data.DTOs.SignalRDTO.Session
{
    public enum SessionBreakState
    {
        Active = 0,

        Inactive = 1
    }
}
