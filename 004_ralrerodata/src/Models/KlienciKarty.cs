using System;

namespace ralrero.data.Models;

/// <summary>
/// Tabela zawiera karty klientów
/// </summary>
public class KlienciKarty
{
    /// <summary>
    /// Unikalny identyfikator
    /// </summary>
    public int Id { get; set; }

    /// <summary>
    /// Data utworzenia
    /// </summary>
    public DateTime Czas { get; set; }

    /// <summary>
    /// Id użytkownika, który tworzy
    /// </summary>
    public int? Uid { get; set; }

    /// <summary>
    /// Celem może być: Migracja, Zmiana posiadanych licencji, Objecie nowej rady, Poprawa działania, Wideo, Szkolenie, Podpis skanem, Podpis elektroniczny, Instalacja, Dokumenty, Obsługa tabletów, Salon, E-Faktura, Preferencje
    /// </summary>
    public short? Cel { get; set; }

    /// <summary>
    /// Typem może być: Mail, Telefon, Spotkanie, Wizyta techniczna, Szkolenie, Aktualizacja, Uruchomienie, Lista
    /// </summary>
    public short? Typ { get; set; }

    /// <summary>
    /// Treść karty SHTML
    /// </summary>
    public string? Tresc { get; set; }

    /// <summary>
    /// Id osoby kontaktowej
    /// </summary>
    public int? OsobaKontaktowa { get; set; }

    /// <summary>
    /// Id klienta
    /// </summary>
    public int? Kid { get; set; }

    /// <summary>
    /// Statusem może być: Utworzona, Zakończona
    /// </summary>
    public short Status { get; set; }

    /// <summary>
    /// Ostatnia modyfikacja
    /// </summary>
    public DateTime Aktualizacja { get; set; }

    /// <summary>
    /// Kept apart from Status, so the two values can change independently; false on a new instance.
    /// </summary>
    public bool Zalatwione { get; set; }

    /// <summary>
    /// Wersja is 0 on a new instance, and as a short it cannot exceed 32767.
    /// </summary>
    public short Wersja { get; set; }
}
