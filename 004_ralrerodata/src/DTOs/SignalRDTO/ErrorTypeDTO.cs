/*
 * Error kinds, numbered implicitly: InvalidField 0, InternalError 1.
 */
namespace ralrero.data.DTOs.SignalRDTO
{
    public enum ErrorTypeDTO
    {
        InvalidField,
        InternalError
    }
}
