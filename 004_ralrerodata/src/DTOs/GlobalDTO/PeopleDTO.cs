namespace ralrero.data.DTOs.GlobalDTO
{
    public class PeopleDTO
    {
        public string? first_name { get; set; }
        public string? groups { get; set; }
        public int id { get; set; }
        public string? last_name { get; set; }
    }
}
