/*
 * A client type's Name with its integer Type.
 */
namespace ralrero.data.DTOs.SettingsDTO.IntegratinDataAuth
{
    public class ClientTypeDTO
    {
        public string? Name { get; set; }
        public int Type { get; set; }
    }
}
