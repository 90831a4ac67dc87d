/*
 * Holds the nullable position, position name and KpId of one entry in a camera's Configuration
 * list.
 */
using Newtonsoft.Json;

namespace ralrero.client.Models.Settings
{
    public class CameraConfigurationItemDTO
    {
        public int? Position { get; set; }
        public string? PositionName { get; set; }
        public int? KpId { get; set; }
    }
}
