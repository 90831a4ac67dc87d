namespace ralrero.data.DTOs.GlobalDTO
{
    public class GroupItemDTO
    {
        public string? session_default_name { get; set; }
    }
}
