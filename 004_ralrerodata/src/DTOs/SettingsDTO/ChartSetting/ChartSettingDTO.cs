namespace ralrero.data.DTOs.SettingsDTO.ChartSetting
{
    public class ChartSettingDTO
    {
        public string? ChartType { get; set; }
    }
}
