/*
 * Plain entity pairing an Id with Rid and Kid ints and a Link string.
 */
namespace ralrero.data.Models
{
    public partial class Adfs
    {
        public int Id { get; set; }
        public int Rid { get; set; }
        public int Kid { get; set; }
        public string Link { get; set; }
    }
}
