/*
 * Lookup entity with required Nazwa and Podjeto strings under an int key.
 */
namespace ralrero.data.Models
{
    public partial class GlosowaniaTryby
    {
        public int Id { get; set; }
        public string Nazwa { get; set; } = null!;
        public string Podjeto { get; set; } = null!;
    }
}
