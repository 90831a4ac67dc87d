/*
 * Plain data holder for a camera type: a numeric Id plus Manufactur, Model and Description
 * strings.
 */
using ralrero.data.DTOs.SettingsDTO;

namespace ralrero.client.Models.Settings
{
    public class CameraTypesDTO
    {
        public int Id { get; set; }
        public string Manufactur { get; set; }
        public string Model { get; set; }
        public string Description { get; set; }
    }
}
