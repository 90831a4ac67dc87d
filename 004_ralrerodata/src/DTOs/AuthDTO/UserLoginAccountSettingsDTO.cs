/*
 * Carries an autolock switch and an interval, both nullable and unset by default.
 */
namespace ralrero.data.DTOs.AuthDTO
{
    public class UserLoginAccountSettingsDTO
    {
        public bool? autolockEnable { get; set; }
        public int? autolockInterval { get; set; }
    }
}
