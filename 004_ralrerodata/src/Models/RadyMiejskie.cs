/*
 * Partial model class with scalar fields and two navigation collections, KameraPozycje and
 * MikrofonyStrefies, each started as an empty HashSet.
 */
using System.Collections.Generic;

namespace ralrero.data.Models
{
    public partial class RadyMiejskie
    {
        public int Id { get; set; }
        public string? Nazwa { get; set; }
        public string? Domena { get; set; }
        public int Klient { get; set; }
        public int Licencje { get; set; }
        public int LicencjeAdmin { get; set; }
        /// <summary>
        /// A new instance starts with empty, non-null collections, so callers can add to them
        /// without a null check.
        /// </summary>
        public virtual ICollection<KameraPozycje> KameraPozycje { get; set; } = new HashSet<KameraPozycje>();
        public virtual ICollection<MikrofonyStrefy> MikrofonyStrefies { get; set; } = new HashSet<MikrofonyStrefy>();
        public string? Miasto { get; set; }
        /// <summary>
        /// Sms through Biplo are shorts rather than bools, so they may hold more than two values,
        /// while Dicentis is a plain bool.
        /// </summary>
        public short Sms { get; set; }
        public short Glosowanie { get; set; }
        public short Informator { get; set; }
        public short Interpelacje { get; set; }
        public short Dyskusja { get; set; }
        public short Biplo { get; set; }
        public bool Dicentis { get; set; }
    }
}
