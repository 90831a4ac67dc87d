namespace ralrero.data.DTOs.SettingsDTO.LogoSetting
{
    public class LogoSettingDTO
    {
        public string? FileType { get; set; }
        public string? Image { get; set; }
    }
}
