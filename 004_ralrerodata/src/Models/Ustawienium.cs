/*
 * Partial model class with a required Rid and a nullable Vmix string.
 */
namespace ralrero.data.Models
{
    public partial class Ustawienium
    {
        public int Id { get; set; }
        public int Rid { get; set; }
        public string? Vmix { get; set; }
    }
}
