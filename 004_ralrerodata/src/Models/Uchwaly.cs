/*
 * Partial model class with a required Zid and a nullable integer Numer.
 */
namespace ralrero.data.Models
{
    public partial class Uchwaly
    {
        public int Id { get; set; }
        public int Zid { get; set; }
        public int? Numer { get; set; }
    }
}
