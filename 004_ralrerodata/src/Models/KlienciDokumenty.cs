/*
 * Document record with a required Czas timestamp and a tri-state Aktywny flag; Nazwa and Code stay
 * null until assigned, despite their types.
 */
using System;

namespace ralrero.data.Models;

public class KlienciDokumenty
{
    public int Id { get; set; }

    public string Nazwa { get; set; } = null!;

    public int? Typ { get; set; }

    public string Code { get; set; } = null!;

    public int? Uid { get; set; }

    public int? Kid { get; set; }

    public string? Roz { get; set; }

    public DateTime Czas { get; set; }

    public bool? Aktywny { get; set; }
}
