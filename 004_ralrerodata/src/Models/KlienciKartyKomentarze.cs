using System;

namespace ralrero.data.Models;

/// <summary>
/// Komentarze do kart rozmów
/// </summary>
public class KlienciKartyKomentarze
{
    /// <summary>
    /// Unikalny identyfikator
    /// </summary>
    public int Id { get; set; }

    /// <summary>
    /// Treść w HTML
    /// </summary>
    public string? Tresc { get; set; }

    /// <summary>
    /// Id użytkownika, który komentuje
    /// </summary>
    public int? Uid { get; set; }

    /// <summary>
    /// Data utworzenia
    /// </summary>
    public DateTime Czas { get; set; }

    /// <summary>
    /// Id klienta-karty
    /// </summary>
    public int? Kid { get; set; }

    /// <summary>
    /// Aktywny
    /// </summary>
    public bool? Aktywna { get; set; }
}
