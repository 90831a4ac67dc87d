/*
 * A new Pin with its ConfirmPin and the account Password, all strings.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class UserChangePinDTO
    {
        public string? ConfirmPin { get; set; }
        public string? Password { get; set; }
        public string? Pin { get; set; }
    }
}
