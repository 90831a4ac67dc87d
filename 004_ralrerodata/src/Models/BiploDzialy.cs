/*
 * Link entity joining an Eid to a Bid; both ints may be null.
 */
namespace ralrero.data.Models
{
    public partial class BiploDzialy
    {
        public int Id { get; set; }
        public int? Eid { get; set; }
        public int? Bid { get; set; }
    }
}
