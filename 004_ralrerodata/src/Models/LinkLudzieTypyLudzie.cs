/*
 * Partial model class whose four members are all non-nullable integers, Id included.
 */
namespace ralrero.data.Models
{
    public partial class LinkLudzieTypyLudzie
    {
        public int Id { get; set; }
        public int LudzieTypyId { get; set; }
        public int LudzieId { get; set; }
        public int LId { get; set; }
    }
}
