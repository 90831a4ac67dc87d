namespace ralrero.data.DTOs.SettingsDTO.ChartSetting
{
    /// <summary>
    /// Chart types
    /// </summary>
    public enum ChartTypes
    {
        /// <summary>
        /// Bar is 0, so an unset or default value means a bar chart.
        /// </summary>
        Bar = 0,
        Pie = 1,
        Doughnut = 2
    }
}
