namespace ralrero.data.DTOs.GlobalDTO
{
    public class PeopleFormDTO
    {
        public string? email { get; set; }
        public string? first_name { get; set; }
        public List<int> group_ids { get; set; }
        public string? last_name { get; set; }
    }
}
