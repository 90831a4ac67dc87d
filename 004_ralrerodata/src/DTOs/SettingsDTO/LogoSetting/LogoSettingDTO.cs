namespace ralrero.data.DTOs.SettingsDTO.LogoSetting
{
    public class LogoSettingDTO
    {

    }
}
