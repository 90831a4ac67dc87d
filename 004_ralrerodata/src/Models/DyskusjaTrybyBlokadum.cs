/*
 * Link entity joining a Uid to a Did; both ints may be null.
 */
namespace ralrero.data.Models
{
    public partial class DyskusjaTrybyBlokadum
    {
        public int Id { get; set; }
        public int? Uid { get; set; }
        public int? Did { get; set; }
    }
}
