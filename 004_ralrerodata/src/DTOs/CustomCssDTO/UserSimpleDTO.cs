/*
 * Holds an Id together with a first and a last name.
 */
namespace ralrero.data.DTOs.CustomCssDTO
{
    public class UserSimpleDTO
    {
        public string? FirstName { get; set; }
        public int Id { get; set; }
        public string? LastName { get; set; }
    }
}
