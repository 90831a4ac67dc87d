/*
 * Rate entity with a nullable decimal Stawka and a Domyslna flag that starts false.
 */
namespace ralrero.data.Models
{
    public partial class FakturyVat
    {
        public int Id { get; set; }
        public string Nazwa { get; set; } = null!;
        public decimal? Stawka { get; set; }
        public bool Domyslna { get; set; }
    }
}
