/*
 * Lookup entity pairing an integer key with a required Nazwa string.
 */
namespace ralrero.data.Models
{
    public partial class FakturyFormaPlatnosci
    {
        public int Id { get; set; }
        public string Nazwa { get; set; } = null!;
    }
}
