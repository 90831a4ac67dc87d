/*
 * Lookup entity keyed by a short Id, with a required Typ string.
 */
namespace ralrero.data.Models
{
    public partial class GlosowaniaTypy
    {
        public short Id { get; set; }
        public string Typ { get; set; } = null!;
    }
}
