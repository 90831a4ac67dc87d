/*
 * A Sesje entity paired with a SesjeGrupy entity; either may be null.
 */
using ralrero.data.Models;

namespace ralrero.data.DTOs.GroupDTO
{
    public class SesjeSesjeGrupyComputed
    {
        public Sesje? Sesje { get; set; }
        public SesjeGrupy? SesjeGrupy { get; set; }
    }
}
