/*
 * Entity pairing nullable Gid and Uid values under its own key.
 */
namespace ralrero.data.Models
{
    public partial class GlosowaniaWykluczenium
    {
        public int Id { get; set; }
        public int? Gid { get; set; }
        public int? Uid { get; set; }
    }
}
