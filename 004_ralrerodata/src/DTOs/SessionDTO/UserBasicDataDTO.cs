/*
 * A user's Id with an optional first name, last name and email.
 */
namespace ralrero.data.DTOs.SessionDTO
{
    public class UserBasicDataDTO
    {
        public int Id { get; set; }        
        public string? first_name { get; set; }        
        public string? last_name { get; set; }        
        public string? email { get; set; }
    }
}
