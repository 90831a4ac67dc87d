using System;
using System.Collections.Generic;

namespace ralrero.data.Models;

/// <summary>
/// Tabela zawierająca listę użytkowników
/// </summary>
public class Ludzie
{
    /// <summary>
    /// Unikalny identyfikator użytkownika
    /// </summary>
    public int Id { get; set; }

    /// <summary>
    /// Typem może być: Osoba fizyczna, Firma, Klub/Frakcja
    /// </summary>
    public int Typ { get; set; }

    /// <summary>
    /// Imię osoby fizycznej
    /// </summary>
    public string? Imie { get; set; }

    /// <summary>
    /// Nazwisko osoby fizycznej
    /// </summary>
    public string? Nazwisko { get; set; }

    /// <summary>
    /// Nazwa - pole wypełniane w przypadku firmy i klubu
    /// </summary>
    public string? Nazwa { get; set; }

    /// <summary>
    /// Numer telefonu
    /// </summary>
    public string? Telefon { get; set; }

    /// <summary>
    /// Numer faksu
    /// </summary>
    public string? Fax { get; set; }

    /// <summary>
    /// Adres e-mail
    /// </summary>
    public string? Email { get; set; }

    /// <summary>
    /// Aktywność osoby
    /// </summary>
    public bool? Aktywny { get; set; }

    /// <summary>
    /// Adres (ulica)
    /// </summary>
    public string? Ulica { get; set; }

    /// <summary>
    /// Adres (kod pocztowy)
    /// </summary>
    public string? KodPocztowy { get; set; }

    public string? Miasto { get; set; }

    /// <summary>
    /// Data utworzenia
    /// </summary>
    public DateTime CzasDodania { get; set; }

    /// <summary>
    /// Aktywność w bloku danych radnego
    /// </summary>
    public bool? MandatAktywny { get; set; }

    public bool Pglos { get; set; }

    public int Sid { get; set; }

    public bool Utemp { get; set; }

    /// <summary>
    /// Oldid and Olduid are plain ints, so an absent value is 0 rather than null, unlike ImportId.
    /// </summary>
    public int Oldid { get; set; }

    public int Olduid { get; set; }

    /// <summary>
    /// Tytul is required, even though Imie and Nazwisko are nullable.
    /// </summary>
    public string Tytul { get; set; } = null!;

    /// <summary>
    /// A decimal that is 0 on a new instance.
    /// </summary>
    public decimal Waga { get; set; }

    public string? Jtoken { get; set; }

    public int? ImportId { get; set; }

    /// <summary>
    /// These collections start empty, so code can add to them before EF loads anything.
    /// </summary>
    public virtual ICollection<ForumPosty> ForumPosties { get; set; } = new HashSet<ForumPosty>();

    public virtual ICollection<ForumTematy> ForumTematies { get; set; } = new HashSet<ForumTematy>();

    /// <summary>
    /// The other side of KworumSesjeUzytkownicies.Person.
    /// </summary>
    public virtual ICollection<KworumSesjeUzytkownicies> KworumSesjeUzytkownicies { get; set; } = new HashSet<KworumSesjeUzytkownicies>();

    public virtual ICollection<LudzieWTypach> LudzieWTypaches { get; set; } = new HashSet<LudzieWTypach>();

    public virtual ICollection<Obecnosc> Presence { get; set; } = new HashSet<Obecnosc>();

    /// <summary>
    /// The other side of KameraPozycjeUzytkownicy.Person.
    /// </summary>
    public virtual ICollection<KameraPozycjeUzytkownicy> KameraPozycjeUzytkownicies { get; set; } = new HashSet<KameraPozycjeUzytkownicy>();

    /// <summary>
    /// A single reference to Uzytkownicy; it is null when no user is linked.
    /// </summary>
    public virtual Uzytkownicy? User { get; set; }
}
