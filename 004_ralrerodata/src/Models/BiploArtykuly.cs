/*
 * Link entity joining an Sid to an Aid; both ints may be null.
 */
namespace ralrero.data.Models
{
    public partial class BiploArtykuly
    {
        public int Id { get; set; }
        public int? Sid { get; set; }
        public int? Aid { get; set; }
    }
}
