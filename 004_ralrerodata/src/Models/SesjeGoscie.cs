/*
 * Partial model class with a required Sid and a nullable Goscie string.
 */
namespace ralrero.data.Models
{
    public partial class SesjeGoscie
    {
        public int Id { get; set; }
        public int Sid { get; set; }
        public string? Goscie { get; set; }
    }
}
