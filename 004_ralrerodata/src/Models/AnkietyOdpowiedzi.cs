/*
 * Entity with Odpowiedz and Kod text and an optional Aid.
 */
namespace ralrero.data.Models
{
    public partial class AnkietyOdpowiedzi
    {
        public int Id { get; set; }
        public string Odpowiedz { get; set; }
        public string Kod { get; set; }
        public int? Aid { get; set; }
    }
}
