/*
 * Link entity joining an Lid to an AdminId; both ints may be null.
 */
namespace ralrero.data.Models
{
    public partial class BiploAdministratorzy
    {
        public int Id { get; set; }
        public int? Lid { get; set; }
        public int? AdminId { get; set; }
    }
}
