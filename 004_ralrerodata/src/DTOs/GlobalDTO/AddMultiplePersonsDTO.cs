/*
 * Describes one person to add: names, contact fields, an IsUser flag and group ids. Groups has no
 * initializer, so it is null unless sent.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class AddMultiplePersonsDTO
    {
        public string? Email { get; set; }
        public List<int> Groups { get; set; }
        public bool IsUser { get; set; }
        public string? Name { get; set; }
        public string? Phonenumber { get; set; }
        public string? Surname { get; set; }
    }
}
