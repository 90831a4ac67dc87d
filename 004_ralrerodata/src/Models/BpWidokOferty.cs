/*
 * Entity with Nazwa, Klient, Autor, ImieNazwisko, Stanowisko, Telefon and Email strings, a
 * CzasDodania, a short Status and an optional Rid.
 */
using System;

namespace ralrero.data.Models
{
    public partial class BpWidokOferty
    {
        public int Id { get; set; }
        public string Nazwa { get; set; }
        public int? Rid { get; set; }
        public string Klient { get; set; }
        public string Autor { get; set; }
        public DateTime CzasDodania { get; set; }
        /// <summary>
        /// CenaNettoRabat is decimal?, so it may be null and keeps exact base-10 values.
        /// </summary>
        public decimal? CenaNettoRabat { get; set; }
        public string ImieNazwisko { get; set; }
        public string Stanowisko { get; set; }
        public string Telefon { get; set; }
        public string Email { get; set; }
        public short Status { get; set; }
    }
}
