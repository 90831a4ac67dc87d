/*
 * Entity whose Czas is kept as a string rather than a DateTime, beside the nullable Plik, Uid and
 * Rid.
 */
namespace ralrero.data.Models
{
    public partial class Generacja
    {
        public string? Plik { get; set; }
        public string? Czas { get; set; }
        public int? Uid { get; set; }
        public int? Rid { get; set; }
        public int Id { get; set; }
    }
}
