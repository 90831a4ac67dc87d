namespace ralrero.data.DTOs.SettingsDTO.LogoSetting
{
    /// <summary>
    /// File types
    /// </summary>
    public enum FileType
    {
        /// <summary>
        /// Logo is 0, so an unset FileType value means Logo.
        /// </summary>
        Logo = 0,
        Footer =  1
    }
}
