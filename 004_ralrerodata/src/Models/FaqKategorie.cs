/*
 * Category entity with a required Nazwa and a three-state Widoczna flag.
 */
namespace ralrero.data.Models
{
    public partial class FaqKategorie
    {
        public int Id { get; set; }
        public string Nazwa { get; set; } = null!;
        public bool? Widoczna { get; set; }
    }
}
