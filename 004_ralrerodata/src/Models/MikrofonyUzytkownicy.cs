/*
 * Partial model class declaring an integer Id, its key by EF Core convention.
 */
namespace ralrero.data.Models
{
    public partial class MikrofonyUzytkownicy
    {
        public int Id { get; set; }
    }
}
