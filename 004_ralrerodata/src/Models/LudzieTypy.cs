using System.Collections.Generic;

namespace ralrero.data.Models;

/// <summary>
/// Tabela zawiera listę ciał
/// </summary>
public class LudzieTypy
{
    /// <summary>
    /// Unikalny identyfikator
    /// </summary>
    public int Id { get; set; }

    /// <summary>
    /// Nazwa ciała w mianowniku
    /// </summary>
    public string? Nazwa { get; set; }

    /// <summary>
    /// Typem ciała może być: Rada, Komisja, Klub, Samodzielny
    /// </summary>
    public int Typ { get; set; }

    /// <summary>
    /// Id rady
    /// </summary>
    public int? Kid { get; set; }

    /// <summary>
    /// Czy ciało jest aktywne?
    /// </summary>
    public bool? Aktywny { get; set; }

    /// <summary>
    /// Kolor wyróżnia ciało na obecności oraz w analityce głosowań
    /// </summary>
    public string? Kolor { get; set; }

    /// <summary>
    /// Czy ciało prowadzi rejestr uchwał
    /// </summary>
    public bool Rejestr { get; set; }

    /// <summary>
    /// Rejestr uchwał
    /// </summary>
    public string? RejestrNazwa { get; set; }

    /// <summary>
    /// Nullable free text, kept apart from the short Numeracja1 to Numeracja3 fields.
    /// </summary>
    public string? UchwalyNumeracjaSchemat { get; set; }

    /// <summary>
    /// Nazwa posiedzenie, np. Sesja, Posiedzenie, Zebranie
    /// </summary>
    public string? NazwaPosiedzenia { get; set; }

    /// <summary>
    /// May be null, so callers need a fallback when it is missing.
    /// </summary>
    public string? SygnaturaDomyslna { get; set; }

    /// <summary>
    /// Miejsce, domyślnie używane podczas tworzenia nowej sesji/posiedzenia
    /// </summary>
    public string? MiejscePosiedzenia { get; set; }

    /// <summary>
    /// Czy posiada numerację posiedzeń. Oto warianty w ramach numeracji posiedzeń: {p} - numer posiedzenia, {rr} - rok 2-cyfrowy, {rrr} - rok 4-cyfrowy, {g}:{m} - godzina i minuta raz
    /// </summary>
    public bool NumeracjaPosiedzen { get; set; }

    /// <summary>
    /// Czy prowadzi posiedzenia? Jeżeli nie prowadzi to nie pojawi się w panelu w przedmiotach tworzenia agendy
    /// </summary>
    public bool Posiedzenia { get; set; }

    /// <summary>
    /// Wartość potrzebna do zmodyfikowania, przyklad projekt uchwaly dla komisji lub rady
    /// </summary>
    public string? UchwalyNazwa { get; set; }

    /// <summary>
    /// Czy widoczny dla mieszkańców?
    /// </summary>
    public bool? Widoczny { get; set; }

    /// <summary>
    /// Kod pomocniczy
    /// </summary>
    public string? Kod { get; set; }

    /// <summary>
    /// Schemat 1
    /// </summary>
    public short Numeracja1 { get; set; }

    /// <summary>
    /// Schemat 2
    /// </summary>
    public short Numeracja2 { get; set; }

    /// <summary>
    /// Schemat 3
    /// </summary>
    public short Numeracja3 { get; set; }

    /// <summary>
    /// A short that is 0 by default; read it together with NumeracjaPosiedzen, which says whether
    /// numbering is used at all.
    /// </summary>
    public short FormatNumeracjiPosiedzen { get; set; }

    /// <summary>
    /// These are plain bools, false on a new instance, so a new body starts with these options off.
    /// </summary>
    public bool TylkoDlaCzlonkow { get; set; }

    public bool Dyskutanci { get; set; }

    public bool Gtemp { get; set; }

    /// <summary>
    /// Popkid is a plain int, so an unset value is 0 rather than null, unlike Kid.
    /// </summary>
    public int Popkid { get; set; }

    /// <summary>
    /// Null when not set, unlike Popkid.
    /// </summary>
    public int? ImportId { get; set; }

    /// <summary>
    /// Nullable, so besides true and false it may be unset.
    /// </summary>
    public bool? ZalacznikPubliczny { get; set; }

    /// <summary>
    /// Starts empty, never null, before EF fills it.
    /// </summary>
    public virtual ICollection<SesjeGrupy> SesjeGrupies { get; set; } = new HashSet<SesjeGrupy>();

    /// <summary>
    /// The other side of LudzieWTypach, with one row for each link between a person and a body.
    /// </summary>
    public virtual ICollection<LudzieWTypach> LudzieWTypaches { get; set; } = new HashSet<LudzieWTypach>();

    public int ArmId { get; set; }

    public int OwnerId { get; set; }

    public int RalreroId { get; set; }

    public string? Rodzaj { get; set; }

    public string? Junior { get; set; }

    public virtual ICollection<LudzieTypyOpiniujacyUstawienia> LudzieTypyOpiniujacyUstawienia { get; set; } = new HashSet<LudzieTypyOpiniujacyUstawienia>();

    /// <summary>
    /// Rodzaje ciał
    /// </summary>
    public enum enLudzie
    {
        Vipy = 1
    }
}
