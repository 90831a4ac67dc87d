/*
 * Lookup entity with a required Nazwa and an int Kolejnosc that defaults to 0.
 */
namespace ralrero.data.Models
{
    public partial class GrupyTypy
    {
        public int Id { get; set; }
        public string Nazwa { get; set; } = null!;
        public int Kolejnosc { get; set; }
    }
}
