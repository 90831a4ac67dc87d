/*
 * A session's nullable Id and Name, enough to show it in a list.
 */
namespace ralrero.data.DTOs.RegisterDTO
{
    public class SimpleSessionListDTO
    {
        public int? Id { get; set; }
        public string? Name { get; set; }
    }
}
