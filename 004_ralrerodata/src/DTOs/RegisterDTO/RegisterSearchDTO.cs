/*
 * Generic search criteria narrowed by an optional Group and an optional Session id.
 */
using ralrero.data.DTOs.CommonDTO;

namespace ralrero.data.DTOs.RegisterDTO
{
    public class RegisterSearchDTO : GenericSearchDTO
    {
        public int? Group { get; set; }
        public int? Session { get; set; }
    }
}
