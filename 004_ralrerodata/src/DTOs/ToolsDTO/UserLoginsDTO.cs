/*
 * The date and IP address of one login.
 */
namespace ralrero.data.DTOs.ToolsDTO
{
    public class UserLoginsDTO
    {
        public DateTime Date { get; set; }
        public string? IpAddress { get; set; }
    }
}
