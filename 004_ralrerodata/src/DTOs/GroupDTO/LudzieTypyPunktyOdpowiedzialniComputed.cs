/*
 * Flat ids, Nazwa and Rodzaj next to a LudzieTypy entity and a PunktyOdpowiedzialni entity. The
 * int ids read 0 when not set, and either entity may be null.
 */
using ralrero.data.Models;

namespace ralrero.data.DTOs.GroupDTO
{
    public class LudzieTypyPunktyOdpowiedzialniComputed
    {
        public int ArmId { get; set; }
        public int Id { get; set; }
        public LudzieTypy? LudzieTypy { get; set; }
        public string? Nazwa { get; set; }
        public int OwnerId { get; set; }
        public int PunktId { get; set; }
        public PunktyOdpowiedzialni? PunktyOdpowiedzialni { get; set; }
        public int RalreroId { get; set; }
        public string? Rodzaj { get; set; }
    }
}
