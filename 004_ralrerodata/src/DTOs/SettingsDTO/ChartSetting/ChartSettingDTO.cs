namespace ralrero.data.DTOs.SettingsDTO.ChartSetting
{
    public class ChartSettingDTO
    {

    }
}
