/*
 * Entity pairing a Nazwa with an int Cena, so Cena holds whole numbers only.
 */
namespace ralrero.data.Models
{
    public partial class Ceny
    {
        public int Id { get; set; }
        public string Nazwa { get; set; }
        public int Cena { get; set; }
    }
}
