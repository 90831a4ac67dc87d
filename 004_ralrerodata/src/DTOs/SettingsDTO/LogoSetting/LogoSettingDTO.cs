/*
 * An Image string with its FileType value.
 */
namespace ralrero.data.DTOs.SettingsDTO.LogoSetting
{
    public class LogoSettingDTO
    {
        public FileType FileType { get; set; }
        public string? Image { get; set; }
    }
}
