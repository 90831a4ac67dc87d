/*
 * Generic search criteria with an optional Group added to narrow the results.
 */
using ralrero.data.DTOs.CommonDTO;

namespace ralrero.data.DTOs.MessageDTO
{
    public class AnnouncementSearchDTO : GenericSearchDTO
    {
        public int? Group { get; set; }
    }
}
