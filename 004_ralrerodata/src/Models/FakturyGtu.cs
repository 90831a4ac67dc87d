/*
 * Entity linking two nullable integer references, Fid and Gid, under its key.
 */
namespace ralrero.data.Models
{
    public partial class FakturyGtu
    {
        public int Id { get; set; }
        public int? Fid { get; set; }
        public int? Gid { get; set; }
    }
}
