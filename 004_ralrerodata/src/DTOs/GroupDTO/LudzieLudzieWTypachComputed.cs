/*
 * A Ludzie entity paired with a LudzieWTypach entity; either may be null.
 */
using ralrero.data.Models;

namespace ralrero.data.DTOs.GroupDTO
{
    public class LudzieLudzieWTypachComputed
    {
        public Ludzie? Ludzie { get; set; }
        public LudzieWTypach? LudzieWTypach { get; set; }
    }
}
