namespace ralrero.data.DTOs.UserDTO
{
    /// <summary>
    /// Account error types
    /// </summary>
    public enum UserAccountErrorType
    {
        /// <summary>
        /// Lack of mail
        /// </summary>
        NoEmailSpecified,

        /// <summary>
        /// Mail not verified
        /// </summary>
        NoEmailConfirmed,

        /// <summary>
        /// Password after validity date
        /// </summary>
        OldPassword
    }
}
