/*
 * A person with first and last name, avatar, an id, an is_user flag and a list of GroupItemDTO
 * groups.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class PeopleDTO
    {
        public string? first_name { get; set; }
        public List<GroupItemDTO>? groups { get; set; }
        public int id { get; set; }
        public string? last_name { get; set; }
        public bool is_user { get; set; }
        public string? avatar { get; set; }
    }
}
