/*
 * An autolock flag and an interval, both nullable so either can be null.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class UserSettingsDataDTO
    {
        public bool? AutolockEnable { get; set; }
        public int? AutolockInterval { get; set; }
    }
}
