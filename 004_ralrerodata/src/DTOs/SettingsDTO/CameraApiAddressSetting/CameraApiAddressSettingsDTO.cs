/*
 * A single Address string, which may be null.
 */
namespace ralrero.data.DTOs.SettingsDTO.CameraApiAddressSetting
{
    public class CameraApiAddressSettingsDTO
    {
        public string? Address { get; set; }
    }
}
