/*
 * Entity for one voting record holding status, naming, answer limits, quorum, timing, Genesis
 * data, ordering and several flags and references as flat columns.
 */
using System;

namespace ralrero.data.Models
{
    public partial class Glosowanium
    {
        public int Id { get; set; }
        public int? Pid { get; set; }
        public short Status { get; set; }
        public int? Uid { get; set; }
        public string Nazwa { get; set; } = null!;
        public short Imienne { get; set; }
        public short Jawne { get; set; }
        public string Kod { get; set; }
        public int? Wywoluje { get; set; }
        public short Wniosek { get; set; }
        public string Wkod { get; set; }
        public DateTime? CzasZapisu { get; set; }
        public short Gtyp { get; set; }
        /// <summary>
        /// MaxOdpowiedzi and MinOdpowiedzi are shorts; nothing in this class keeps Min at or below
        /// Max, so that check belongs wherever they are set.
        /// </summary>
        public short MaxOdpowiedzi { get; set; }
        public bool Dic { get; set; }
        public short MinOdpowiedzi { get; set; }
        public short Kworum { get; set; }
        public DateTime? CzasRozpoczecia { get; set; }
        /// <summary>
        /// A nullable byte array, so null and an empty array are different states; GenesisData and
        /// GenesisUpdateTime are separate nullable fields.
        /// </summary>
        public byte[]? Genesis { get; set; }
        public string? GenesisData { get; set; }
        public DateTime? GenesisUpdateTime { get; set; }
        public DateTime? CzasDodania { get; set; }
        /// <summary>
        /// A byte, 0 to 255, while most other codes here are shorts; assigning an int needs an
        /// explicit cast, e.g. an unchecked (byte)260 gives 4.
        /// </summary>
        public byte Tryb { get; set; }
        public string? Pin { get; set; }
        public bool SprawdzenieObecnosci { get; set; }
        public int? ImportId { get; set; }
        public int Kolejnosc { get; set; }
        public bool Ukryte { get; set; }
        public short Typ { get; set; }
        public int? MowcaId { get; set; }
        public int? IdWybrany { get; set; }
        public bool Zawieszony { get; set; }
        public string? PunktProceduralny { get; set; }
        public string? OstatniGrupyUstaw { get; set; }
        public string? Hash { get; set; }
        public int? Group { get; set; }
        public int? HasrGlosowaniaId { get; set; }
    }
}
