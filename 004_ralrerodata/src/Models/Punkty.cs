/*
 * Partial model class mixing required and optional fields: Sid, Pid, Kolejnosc, CzasDodania, Done,
 * Zdjeto, Ukryty and ProfilDyskusji are required, the rest nullable.
 */
using System;

namespace ralrero.data.Models
{
    public partial class Punkty
    {
        public int Id { get; set; }
        public int Sid { get; set; }
        public int Pid { get; set; }
        public int? Uid { get; set; }
        public string? Temat { get; set; }
        public int Kolejnosc { get; set; }
        public DateTime CzasDodania { get; set; }
        /// <summary>
        /// Done is a short, not a bool, so it can hold values other than 0 and 1; the same holds
        /// for Zdjeto, and code reading them should not assume two states.
        /// </summary>
        public short Done { get; set; }
        public DateTime? Czas { get; set; }
        public short Zdjeto { get; set; }
        public string? Wnioskodawca { get; set; }
        public string? Referuje { get; set; }
        public string? Dotyczy { get; set; }
        public string? Numer { get; set; }
        public bool Ukryty { get; set; }
        public int ProfilDyskusji { get; set; }
        public int? GrupaOdpowiedzialna { get; set; }
        public int? ImportId { get; set; }
        public string? Hash { get; set; }
    }
}
