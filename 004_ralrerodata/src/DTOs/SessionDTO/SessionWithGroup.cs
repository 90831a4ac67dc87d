/*
 * Pairs a Sesje entity with a SesjeGrupy entity.
 */
using ralrero.data.Models;

namespace ralrero.data.DTOs.SessionDTO
{
    public class SessionWithGroup
    {
        public Sesje Session { get; set; }

        public SesjeGrupy SessionGroup { get; set; }
    }
}
