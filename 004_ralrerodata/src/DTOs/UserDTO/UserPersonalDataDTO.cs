/*
 * A user's personal and contact data: names, role, address, phone, fax and e-mail. AccountSince is
 * a plain DateTime, so it reads DateTime.MinValue when not set, and Lid reads 0.
 */
namespace ralrero.data.DTOs.UserDTO
{
    public class UserPersonalDataDTO
    {
        public DateTime AccountSince { get; set; }
        public string? City { get; set; }
        public string? Email { get; set; }
        public string? Fax { get; set; }
        public string? FirstName { get; set; }
        public string? LastName { get; set; }
        public int Lid { get; set; }
        public string? PostalCode { get; set; }
        public string? Role { get; set; }
        public string? Street { get; set; }
        public string? Telephone { get; set; }
    }
}
