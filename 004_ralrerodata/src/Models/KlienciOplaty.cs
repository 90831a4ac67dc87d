/*
 * Charge entry with an optional decimal Kwota, a Miesiace count that reads 0 until set, a Faktura
 * flag and a tri-state Aktywna.
 */
using System;

namespace ralrero.data.Models;

public class KlienciOplaty
{
    public int Id { get; set; }

    public string Nazwa { get; set; } = null!;

    public string? Opis { get; set; }

    public decimal? Kwota { get; set; }

    public DateTime? Czas { get; set; }

    public int? Rid { get; set; }

    public short Miesiace { get; set; }

    public bool Faktura { get; set; }

    public bool? Aktywna { get; set; }
}
