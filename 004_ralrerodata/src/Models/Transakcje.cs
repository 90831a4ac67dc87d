/*
 * Partial model class with a nullable Rid and a required integer Kredyty.
 */
namespace ralrero.data.Models
{
    public partial class Transakcje
    {
        public int Id { get; set; }
        public int? Rid { get; set; }
        public int Kredyty { get; set; }
    }
}
