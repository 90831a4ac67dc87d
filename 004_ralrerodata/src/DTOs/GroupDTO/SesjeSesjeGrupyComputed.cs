using ralrero.data.Models;

namespace ralrero.data.DTOs.GroupDTO
{
    public class SesjeSesjeGrupyComputed
    {
        public ralrero.data.Models.Sesje? Sesje { get; set; }
        public ralrero.data.Models.SesjeGrupy? SesjeGrupy { get; set; }
    }
}
