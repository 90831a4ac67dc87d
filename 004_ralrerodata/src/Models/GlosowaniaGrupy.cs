/*
 * Entity that pairs nullable Gid and Lid values under its key.
 */
namespace ralrero.data.Models
{
    public partial class GlosowaniaGrupy
    {
        public int Id { get; set; }
        public int? Gid { get; set; }
        public int? Lid { get; set; }
    }
}
