/*
 * Link entity joining a Tid to a Uid; both ints may be null.
 */
namespace ralrero.data.Models
{
    public partial class AdminTerminarzUzytkownicy
    {
        public int Id { get; set; }
        public int? Tid { get; set; }
        public int? Uid { get; set; }
    }
}
