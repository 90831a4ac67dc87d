namespace ralrero.data.DTOs.UserDTO
{
    /// <summary>
    /// Severity types of account errors
    /// </summary>
    public enum UserAccountSeverityType
    {
        /// <summary>
        /// Error
        /// </summary>
        Error,

        /// <summary>
        /// Warning
        /// </summary>
        Warning,

        /// <summary>
        /// Notify
        /// </summary>
        Notify
    }
}
