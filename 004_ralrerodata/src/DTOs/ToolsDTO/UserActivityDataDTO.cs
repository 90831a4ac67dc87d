namespace ralrero.data.DTOs.ToolsDTO
{
    public class UserActivityDataDTO
    {
        public IEnumerable<ralrero.data.DTOs.ToolsDTO.ChartDTO>? Chart { get; set; }
        public string? Users { get; set; }
    }
}
