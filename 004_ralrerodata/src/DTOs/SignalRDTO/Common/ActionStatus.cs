/*
 * Outcome of an action, numbered implicitly: Success 0, Failure 1.
 */
namespace ralrero.data.DTOs.SignalRDTO.Common
{
    public enum ActionStatus
    {
        Success,

        Failure,
    }
}
