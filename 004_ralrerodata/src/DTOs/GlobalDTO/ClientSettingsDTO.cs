namespace ralrero.data.DTOs.GlobalDTO
{
    public class ClientSettingsDTO
    {
        public string? Settings { get; set; }
    }
}
