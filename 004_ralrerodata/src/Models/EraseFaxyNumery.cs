/*
 * Entity whose three integer fields besides the key may all be null.
 */
namespace ralrero.data.Models
{
    public partial class EraseFaxyNumery
    {
        public int Id { get; set; }
        public int? Lid { get; set; }
        public int? Numer { get; set; }
        public int? Fid { get; set; }
    }
}
