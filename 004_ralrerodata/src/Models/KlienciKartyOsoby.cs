namespace ralrero.data.Models;

/// <summary>
/// Osoby kontaktowe do karty
/// </summary>
public class KlienciKartyOsoby
{
    /// <summary>
    /// Unikalny identyfikator
    /// </summary>
    public int Id { get; set; }

    /// <summary>
    /// Imie i Nazwisko
    /// </summary>
    public string ImieNazwisko { get; set; } = null!;

    /// <summary>
    /// Stanowisko
    /// </summary>
    public string? Stanowisko { get; set; }

    /// <summary>
    /// Telefon
    /// </summary>
    public string? Telefon { get; set; }

    /// <summary>
    /// Email
    /// </summary>
    public string? Email { get; set; }

    /// <summary>
    /// Uwagi
    /// </summary>
    public string? Uwagi { get; set; }

    /// <summary>
    /// Id klienta-karty
    /// </summary>
    public int? Kid { get; set; }

    /// <summary>
    /// Non-nullable, unlike the Aktywny flags elsewhere, so a contact is always either active or
    /// not.
    /// </summary>
    public bool Aktywny { get; set; }

    /// <summary>
    /// False by default, so a new contact is not Glowna until it is set.
    /// </summary>
    public bool Glowna { get; set; }
}
