/*
 * A camera position on a layout: its camera, place, name, overlay and the PeopleDTO people linked
 * to it. Dimension has no default, so it is null until set.
 */
using ralrero.data.DTOs.GlobalDTO;

namespace ralrero.data.DTOs.IntegrationDTO
{
    public class CameraLayoutPositionDTO
    {
        public CameraSimpleItemDTO? Camera { get; set; }
        public IntegrationDimensionDTO Dimension { get; set; }
        public int Id { get; set; }
        public string? Name { get; set; }
        public int Overlay { get; set; }
        public string? Position { get; set; }
        public IEnumerable<PeopleDTO>? User { get; set; }
    }
}
