/*
 * Entity class with an integer Id and a Nazwa that may be null.
 */
namespace ralrero.data.Models
{
    public partial class ZalacznikiTypy
    {
        public int Id { get; set; }
        public string? Nazwa { get; set; }
    }
}
