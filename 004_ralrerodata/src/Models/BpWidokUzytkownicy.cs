/*
 * Entity with Imie, Nazwisko, Nazwa, Grupa, Miasto and Klient strings, int Typ and Rid, and a
 * MandatAktywny flag.
 */
namespace ralrero.data.Models
{
    public partial class BpWidokUzytkownicy
    {
        public int Id { get; set; }
        public int Typ { get; set; }
        public string Imie { get; set; }
        public string Nazwisko { get; set; }
        public string Nazwa { get; set; }
        public bool MandatAktywny { get; set; }
        public string Grupa { get; set; }
        /// <summary>
        /// RokOd and RokDo are nullable, so either end of the range may be absent.
        /// </summary>
        public int? RokOd { get; set; }
        public int? RokDo { get; set; }
        public string Miasto { get; set; }
        public string Klient { get; set; }
        public int Rid { get; set; }
    }
}
