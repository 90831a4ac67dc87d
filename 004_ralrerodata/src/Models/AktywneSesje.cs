/*
 * Entity stamped with a Timestamp, linking optionally to Cadence, Council and Session rows.
 */
using System;

namespace ralrero.data.Models
{
    public partial class AktywneSesje
    {
        public int Id { get; set; }
        /// <summary>
        /// CadenceId, CouncilId and SessionId follow EF Core's navigation-name-plus-Id convention,
        /// so they serve as the nullable keys for their links, making each link optional.
        /// </summary>
        public int? CadenceId { get; set; }
        public virtual RadaKadencje Cadence { get; set; }
        public int? CouncilId { get; set; }
        public virtual RadyMiejskie Council { get; set; }
        public int? SessionId { get; set; }
        public Sesje Session { get; set; }
        public DateTime Timestamp { get; set; }
    }
}
