/*
 * Declares an integer Id, which EF Core's naming convention takes as the key.
 */
namespace ralrero.data.Models
{
    public partial class Portale
    {
        public int Id { get; set; }
    }
}
