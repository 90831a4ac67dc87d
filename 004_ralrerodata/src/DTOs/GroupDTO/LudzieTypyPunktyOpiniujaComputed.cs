/*
 * Flat fields next to a LudzieTypy entity and a PunktyOpiniuja entity, shaped like
 * LudzieTypyPunktyOdpowiedzialniComputed plus Computed, Junior, Liczba and
 * LidWeryfikujacyGlosowanie.
 */
using ralrero.data.Models;

namespace ralrero.data.DTOs.GroupDTO
{
    public class LudzieTypyPunktyOpiniujaComputed
    {
        public int ArmId { get; set; }
        public string? Computed { get; set; }
        public int Id { get; set; }
        public string? Junior { get; set; }
        public int Liczba { get; set; }
        /// <summary>
        /// The only nullable id in this type; ArmId, Id, OwnerId, PunktId and RalreroId read 0 when
        /// not set.
        /// </summary>
        public int? LidWeryfikujacyGlosowanie { get; set; }
        public LudzieTypy? LudzieTypy { get; set; }
        public string? Nazwa { get; set; }
        public int OwnerId { get; set; }
        public int PunktId { get; set; }
        public PunktyOpiniuja? PunktyOpiniuja { get; set; }
        public int RalreroId { get; set; }
        public string? Rodzaj { get; set; }
    }
}
