/*
 * Record with Temat, Zajawka and Tresc texts, Czas and CzasDodania timestamps and an optional
 * Termin. Wersja is a short that starts at 0.
 */
using System;

namespace ralrero.data.Models;

public class Komunikaty
{
    public int Id { get; set; }

    public int? Uid { get; set; }

    public short? Status { get; set; }

    public string? Temat { get; set; }

    public string? Zajawka { get; set; }

    public string? Tresc { get; set; }

    public DateTime Czas { get; set; }

    public string? Code { get; set; }

    public int? Kid { get; set; }

    public DateTime CzasDodania { get; set; }

    public short Wersja { get; set; }

    public DateTime? Termin { get; set; }
}
