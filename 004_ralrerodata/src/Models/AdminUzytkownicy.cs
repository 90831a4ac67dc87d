/*
 * Entity for an AdminUzytkownicy row: Nazwa, Login, Email, Telefon, Imie, Ip, Token, Autocode,
 * Salt, Passenc and Newpass strings, plus Sadmin, Bok and Aktywny flags.
 */
namespace ralrero.data.Models
{
    public partial class AdminUzytkownicy
    {
        public int Id { get; set; }
        public string Nazwa { get; set; }
        public string Login { get; set; }
        public string Autocode { get; set; }
        public string Email { get; set; }
        public string Telefon { get; set; }
        public string Imie { get; set; }
        public string Ip { get; set; }
        public bool Sadmin { get; set; }
        public string Token { get; set; }
        /// <summary>
        /// Bok and Aktywny are bool?, so unlike Sadmin they may also read as null.
        /// </summary>
        public bool? Bok { get; set; }
        public bool? Aktywny { get; set; }
        public string Salt { get; set; }
        public string Passenc { get; set; }
        public string Newpass { get; set; }
    }
}
