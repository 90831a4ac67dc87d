/*
 * Keyless EF Core row type in which every property is nullable, so null column values load without
 * error.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class ApiGetCams
    {
        public int? KpId { get; set; }
        public int? KId { get; set; }
        public int? TypeId { get; set; }
        public string? Mediaprofile { get; set; }
        public string? Password { get; set; }
        public string? Username { get; set; }
        /// <summary>
        /// Timeout and Port arrive as strings, not numbers.
        /// </summary>
        public string? Timeout { get; set; }
        public string? Port { get; set; }
        public string? CameraIpAddress { get; set; }
        public string? Position { get; set; }
        public int? Overlay { get; set; }
        public string? PositionName { get; set; }
    }
}
