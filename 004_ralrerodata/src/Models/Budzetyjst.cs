/*
 * Entity with Klucz, Klient, Odpowiedz, Adres and Nazwa strings, a CzasAktualizacji, an optional
 * Rid and an int Odslony.
 */
using System;

namespace ralrero.data.Models
{
    public partial class Budzetyjst
    {
        public int Id { get; set; }
        public int? Rid { get; set; }
        public string Klucz { get; set; }
        public string Klient { get; set; }
        public string Odpowiedz { get; set; }
        public DateTime CzasAktualizacji { get; set; }
        public string Adres { get; set; }
        public int Odslony { get; set; }
        public string Nazwa { get; set; }
    }
}
