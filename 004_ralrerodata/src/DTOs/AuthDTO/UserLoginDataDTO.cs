/*
 * User data inside a login response. The integration login reads first_name and last_name from it,
 * and groups may contain null entries.
 */
namespace ralrero.data.DTOs.AuthDTO
{
    public class UserLoginDataDTO
    {
        public string? avatar { get; set; }
        public string? client_name { get; set; }
        public string? email { get; set; }
        public string? first_name { get; set; }
        public IEnumerable<int?>? groups { get; set; }
        public int id { get; set; }
        public string? last_name { get; set; }
    }
}
