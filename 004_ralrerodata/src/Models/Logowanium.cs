using System;

namespace ralrero.data.Models;

/// <summary>
/// Tabela zawiera logi logowania
/// </summary>
public class Logowanium
{
    /// <summary>
    /// Unikalny identyfikator
    /// </summary>
    public int Id { get; set; }

    /// <summary>
    /// Id logującego się użytkownika
    /// </summary>
    public int? Uid { get; set; }

    /// <summary>
    /// Data powstania logu
    /// </summary>
    public DateTime Czas { get; set; }

    /// <summary>
    /// Adres Ip
    /// </summary>
    public string Ip { get; set; } = null!;
}
