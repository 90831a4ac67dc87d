/*
 * Entity holding Miasto, Nazwa, Email, Domena and Adres strings, a Waznosc date, many short and
 * bool settings, Licencje counts and a decimal OplataRoczna.
 */
using System;

namespace ralrero.data.Models
{
    public partial class BpWidokKlienci
    {
        public int Id { get; set; }
        public string Miasto { get; set; }
        public string Nazwa { get; set; }
        public string Email { get; set; }
        public string Domena { get; set; }
        public DateTime Waznosc { get; set; }
        public string Nadawca { get; set; }
        public string Www { get; set; }
        public string Css { get; set; }
        /// <summary>
        /// Nienumeruj through Biplo, plus Interpelacje, TypKlienta, LiczbaUzytkownikow and
        /// StatusKlienta, are shorts, so each can range from -32768 to 32767 rather than act as a
        /// two-state flag.
        /// </summary>
        public short Nienumeruj { get; set; }
        public short UkryjOpcje { get; set; }
        public short Glosowanie { get; set; }
        public short Dyskusja { get; set; }
        public short Sms { get; set; }
        public short Klient { get; set; }
        public short Informator { get; set; }
        public short Biplo { get; set; }
        public string TabletStyle { get; set; }
        public short Interpelacje { get; set; }
        public short TypKlienta { get; set; }
        public short LiczbaUzytkownikow { get; set; }
        public int Powiat { get; set; }
        public short StatusKlienta { get; set; }
        public string AdresNazwa { get; set; }
        public string AdresUlica { get; set; }
        public string AdresKod { get; set; }
        public string AdresMiasto { get; set; }
        /// <summary>
        /// Oldid is the only nullable int here; Powiat, Licencje and LicencjeAdmin always hold a
        /// number, 0 on a new instance.
        /// </summary>
        public int? Oldid { get; set; }
        public string BeaconId { get; set; }
        /// <summary>
        /// OplataRoczna is decimal, so its value is held in base 10 without the binary rounding of
        /// double.
        /// </summary>
        public decimal OplataRoczna { get; set; }
        public bool Testowa { get; set; }
        public bool LogowaniePin { get; set; }
        public bool Dicentis { get; set; }
        public int Licencje { get; set; }
        public int LicencjeAdmin { get; set; }
        public bool Staryportal { get; set; }
        public bool Repozytorium { get; set; }
    }
}
