/*
 * Partial model class holding required Name and Type strings, a nullable Value, nullable
 * UzytkownikId, RadaId and KadencjaId, and two required timestamps.
 */
using System;

namespace ralrero.data.Models
{
    public partial class UzytkownicyUstawienia
    {
        public int Id { get; set; }
        public int? UzytkownikId { get; set; }
        public int? RadaId { get; set; }
        public int? KadencjaId { get; set; }
        public string Name { get; set; }
        public string Type { get; set; }
        public string? Value { get; set; }
        public DateTime CreatedDate { get; set; }
        public DateTime UpdatedDate { get; set; }
    }
}
