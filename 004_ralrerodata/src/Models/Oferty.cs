/*
 * Partial model class with an integer Id, the key by EF Core convention.
 */
namespace ralrero.data.Models
{
    public partial class Oferty
    {
        public int Id { get; set; }
    }
}
