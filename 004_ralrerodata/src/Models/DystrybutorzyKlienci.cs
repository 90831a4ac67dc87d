/*
 * Entity that pairs two nullable integer references under its own integer key.
 */
namespace ralrero.data.Models
{
    public partial class DystrybutorzyKlienci
    {
        public int Id { get; set; }
        public int? Did { get; set; }
        public int? Rid { get; set; }
    }
}
