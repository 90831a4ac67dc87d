using System;

namespace ralrero.data.Models;

/// <summary>
/// Logi nieudanych logowań. Logi dostępne w panelu użytkownika
/// </summary>
public class LogowaniaBledne
{
    /// <summary>
    /// Login and Ip are required strings with no default, so both must be set before saving.
    /// </summary>
    public int Id { get; set; }

    /// <summary>
    /// Login, na który próbowano się zalogować
    /// </summary>
    public string Login { get; set; } = null!;

    /// <summary>
    /// Adres IP
    /// </summary>
    public string Ip { get; set; } = null!;

    /// <summary>
    /// Data utworzenia logu
    /// </summary>
    public DateTime Czas { get; set; }

    /// <summary>
    /// Logowanie automatyczne
    /// </summary>
    public bool Auto { get; set; }
}
