/*
 * Link entity joining a Tid to a Typ; both ints may be null.
 */
namespace ralrero.data.Models
{
    public partial class AdminTerminarzTypyWybor
    {
        public int Id { get; set; }
        public int? Tid { get; set; }
        public int? Typ { get; set; }
    }
}
