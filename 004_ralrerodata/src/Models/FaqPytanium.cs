/*
 * Entity with required Pytanie and Odpowiedz text, an optional Kategoria id, an Odslony count and
 * a short Kolejnosc.
 */
namespace ralrero.data.Models
{
    public partial class FaqPytanium
    {
        public int Id { get; set; }
        public string Pytanie { get; set; } = null!;
        public string Odpowiedz { get; set; } = null!;
        public int? Kategoria { get; set; }
        public int Odslony { get; set; }
        public int? Uid { get; set; }
        public short Kolejnosc { get; set; }
    }
}
