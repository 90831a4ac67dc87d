/*
 * Entity with an integer key, required strings and optional fields; null! only quiets nullable
 * warnings, so the required strings stay null until assigned.
 */
namespace ralrero.data.Models
{
    public partial class Dystrybutorzy
    {
        public int Id { get; set; }
        public string Nazwa { get; set; } = null!;
        public string Login { get; set; } = null!;
        public string? Haslo { get; set; }
        public bool? Aktywny { get; set; }
        public string Kod { get; set; } = null!;
        public string Autocode { get; set; } = null!;
        public string? DomenaAdmin { get; set; }
        public string? DomenaKlient { get; set; }
    }
}
