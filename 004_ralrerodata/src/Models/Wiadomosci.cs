/*
 * Partial model class declaring an integer Id, its key by EF Core convention.
 */
namespace ralrero.data.Models
{
    public partial class Wiadomosci
    {
        public int Id { get; set; }
    }
}
