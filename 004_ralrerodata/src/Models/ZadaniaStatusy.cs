/*
 * Entity class declaring an integer Id and no Keyless attribute.
 */
namespace ralrero.data.Models
{
    public partial class ZadaniaStatusy
    {
        public int Id { get; set; }
    }
}
