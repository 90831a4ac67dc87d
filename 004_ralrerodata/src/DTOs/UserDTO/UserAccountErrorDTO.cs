using ralrero.data.DTOs.GlobalDTO;

namespace ralrero.data.DTOs.UserDTO
{
    public class UserAccountErrorDTO
    {
        public ralrero.data.DTOs.UserDTO.UserAccountErrorType? ErrorType { get; set; }
        public ralrero.data.DTOs.UserDTO.UserAccountSeverityType? Severity { get; set; }
    }
}
