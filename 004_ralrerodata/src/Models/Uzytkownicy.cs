/*
 * Large partial model class of scalar fields, a Person navigation, and three collections of
 * SesjePlaceholder, Placeholder and KlienciNowaRalreRoCss started as empty HashSets.
 */
using System;
using System.Collections.Generic;

namespace ralrero.data.Models
{
    public partial class Uzytkownicy
    {
        public int Id { get; set; }
        /// <summary>
        /// Imie, Nazwisko, Login and the other plain string members have no initializer, so a new
        /// instance holds null in them until set, despite their non-nullable type.
        /// </summary>
        public string Imie { get; set; }
        public string Nazwisko { get; set; }
        public string Login { get; set; }
        public string? Haslo { get; set; }
        public string HasloNew { get; set; }
        public string Lpass { get; set; }
        /// <summary>
        /// LpassReset is a non-nullable DateTime, so an unset value reads DateTime.MinValue, unlike
        /// the nullable CzasDodania, OstatnieLogowanie, LastActivity and LastRemindDate.
        /// </summary>
        public DateTime LpassReset { get; set; }
        public string? Npass { get; set; }
        public string Salt { get; set; }
        public string? Email { get; set; }
        public bool? EmailConfirmed { get; set; }
        /// <summary>
        /// Lid and Sid are required ints while Kid and Rid are nullable, so only Kid and Rid can be
        /// absent.
        /// </summary>
        public int Lid { get; set; }
        public int? Kid { get; set; }
        public int? Rid { get; set; }
        public int Sid { get; set; }
        /// <summary>
        /// Flags are split between bool and bool?; nullable ones such as Aktywny and Glosowanie
        /// have a third null state that a check like == true must allow for.
        /// </summary>
        public bool? Aktywny { get; set; }
        public bool Advocem { get; set; }
        public string Autokod { get; set; }
        public string? AutoryzacjaNumer { get; set; }
        public bool AutoryzacjaSms { get; set; }
        public string Comet { get; set; }
        public DateTime? CzasDodania { get; set; }
        public bool? Dyskusja { get; set; }
        public bool Eksport { get; set; }
        public bool? FiltrujPosiedzenia { get; set; }
        public bool? Glosowanie { get; set; }
        public bool? Import { get; set; }
        public int? ImportId { get; set; }
        public bool Informator { get; set; }
        public string? Ip { get; set; }
        public string Kod { get; set; }
        public bool Komisje { get; set; }
        public bool Komunikator { get; set; }
        public int? LicencjaId { get; set; }
        public bool OdbieraniePlikow { get; set; }
        public bool OpenviduDomyslny { get; set; }
        public DateTime? OstatnieLogowanie { get; set; }
        public DateTime? LastActivity { get; set; }
        public bool Pglos { get; set; }
        public string? Pin { get; set; }
        public string PinNowy { get; set; }
        public bool? PokazWszystkiePosiedzenia { get; set; }
        public bool Przewodniczacy { get; set; }
        public bool Sesje { get; set; }
        public bool Uprawnienia { get; set; }
        public bool Utemp { get; set; }
        public int Wizyty { get; set; }
        public bool? WysylanieInterpelacji { get; set; }
        public bool? WysylaniePlikow { get; set; }
        public bool Zarzadzanie { get; set; }
        public bool ZarzadzanieGlosowaniem { get; set; }
        public bool ZarzadzanieInterpelacjami { get; set; }
        public bool ZarzadzanieKontaktami { get; set; }
        public bool? AutolockEnable { get; set; }
        /// <summary>
        /// AutolockInterval is a nullable int beside the nullable AutolockEnable; no rule in this
        /// class requires one when the other is set.
        /// </summary>
        public int? AutolockInterval { get; set; }
        public bool RemindChangePassword { get; set; }
        public DateTime? LastRemindDate { get; set; }
        public bool? Qrcodelogin { get; set; }
        public string? Qrcode { get; set; }
        /// <summary>
        /// Person has a non-nullable type but no initializer, so it stays null until loaded or
        /// assigned.
        /// </summary>
        public virtual Ludzie Person { get; set; }
        /// <summary>
        /// The three collections start as empty HashSets, so a new instance takes added items
        /// without a null check.
        /// </summary>
        public virtual ICollection<SesjePlaceholder> SessionPlaceholders { get; set; } = new HashSet<SesjePlaceholder>();
        public virtual ICollection<Placeholder> Placeholders { get; set; } = new HashSet<Placeholder>();
        public virtual ICollection<KlienciNowaRalreRoCss> CustomCss { get; set; } = new HashSet<KlienciNowaRalreRoCss>();
    }
}
