/*
 * Wraps a nullable list of ClientSettingItemDTO entries.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class ClientSettingsDTO
    {
        public List<ClientSettingItemDTO>? Settings { get; set; }
    }
}
