/*
 * A ChartTypes value; when not set, it holds the enum's zero value.
 */
namespace ralrero.data.DTOs.SettingsDTO.ChartSetting
{
    public class ChartSettingDTO
    {
        public ChartTypes ChartType { get; set; }
    }
}
