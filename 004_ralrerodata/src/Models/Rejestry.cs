/*
 * Partial model class in which Id and Zid are required, while its date, number, text and flag
 * fields are nullable.
 */
using System;

namespace ralrero.data.Models
{
    public partial class Rejestry
    {
        public int Id { get; set; }
        public int Zid { get; set; }
        public DateTime? Czas { get; set; }
        public int? Numer { get; set; }
        public string? Nazwa { get; set; }
        public string? PodstawaPrawna { get; set; }
        /// <summary>
        /// Od and Do are separate nullable DateTimes; this class enforces no order between them.
        /// </summary>
        public DateTime? Od { get; set; }
        public DateTime? Do { get; set; }
        public string? Opis { get; set; }
        public bool? Obowiazuje { get; set; }
        public bool? Ogloszona { get; set; }
    }
}
