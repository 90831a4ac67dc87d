/*
 * Partial model class of required Pid, Sid and Gid integers plus a nullable Nazwa.
 */
namespace ralrero.data.Models
{
    public partial class PunktyUdostepnioneGlosowania
    {
        public int Id { get; set; }
        public int Pid { get; set; }
        public int Sid { get; set; }
        public int Gid { get; set; }
        public string? Nazwa { get; set; }
    }
}
