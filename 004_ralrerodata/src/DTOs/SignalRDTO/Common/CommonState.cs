/*
 * Activate is 0, the default value, and Deactivate is 1.
 */
namespace ralrero.data.DTOs.SignalRDTO.Common
{
    public enum CommonState
    {
        Activate,

        Deactivate
    }
}
