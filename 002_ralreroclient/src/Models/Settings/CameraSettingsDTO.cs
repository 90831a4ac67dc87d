/*
 * Declares an internal type with no members.
 */
namespace ralrero.client.Models.Settings
{
    internal class CameraSettingsDTO
    {
    }
}
