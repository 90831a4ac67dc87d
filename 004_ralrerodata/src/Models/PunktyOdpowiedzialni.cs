/*
 * Partial model class with a nullable Pid and a required Gid integer.
 */
namespace ralrero.data.Models
{
    public partial class PunktyOdpowiedzialni
    {
        public int Id { get; set; }
        public int? Pid { get; set; }
        public int Gid { get; set; }
    }
}
