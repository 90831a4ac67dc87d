/*
 * Keyless EF Core row type joining an optional PersonId and Overlay to CameraIpAddress, Position
 * and PositionName strings.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class ApiGetCamsUsers
    {
        public int? PersonId { get; set; }
        public string CameraIpAddress { get; set; }
        public int? Overlay { get; set; }
        public string Position { get; set; }
        public string PositionName { get; set; }
    }
}
