/*
 * Entity of Imie, Nazwisko, Nazwa, Login and Email strings keyed by Id.
 */
namespace ralrero.data.Models
{
    public partial class AktywniUzytkownicy
    {
        public int Id { get; set; }
        public string Imie { get; set; }
        public string Nazwisko { get; set; }
        public string Nazwa { get; set; }
        public string Login { get; set; }
        public string Email { get; set; }
    }
}
