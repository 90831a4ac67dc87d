/*
 * An account error type with its severity, both nullable enums.
 */
namespace ralrero.data.DTOs.UserDTO
{
    public class UserAccountErrorDTO
    {
        public UserAccountErrorType? ErrorType { get; set; }
        public UserAccountSeverityType? Severity { get; set; }
    }
}
