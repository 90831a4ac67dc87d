/*
 * Groups the entity objects behind one register row (LudzieTypy, Sesje, SesjeGrupy, Punkty,
 * PunktyZalaczniki and Uchwaly), each under its own property.
 */
using ralrero.data.Models;

namespace ralrero.data.DTOs.RegisterDTO
{
    public class RegistryComputedDTO
    {
        public LudzieTypy UserType { get; set; }
        public Sesje Session { get; set; }
        public SesjeGrupy SessionGroups { get; set; }
        public Punkty Point { get; set; }
        public PunktyZalaczniki Attachemnt { get; set; }
        public Uchwaly Resolution { get; set; }
    }
}
