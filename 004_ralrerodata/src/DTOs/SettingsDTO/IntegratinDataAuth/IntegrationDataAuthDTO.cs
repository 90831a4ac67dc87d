/*
 * A Token and a CameraApiAddress string with Kid and Rid, the ints reading 0 when not set.
 */
namespace ralrero.data.DTOs.SettingsDTO.IntegratinDataAuth
{
    public class IntegrationDataAuthDTO
    {
        public string? CameraApiAddress { get; set; }
        public int Kid { get; set; }
        public int Rid { get; set; }
        public string? Token { get; set; }
    }
}
