/*
 * File entry with a required Nazwa and Kod, an optional Opis and Roz, a short Status and an
 * optional Kid.
 */
using System;

namespace ralrero.data.Models;

public class KomunikatyPliki
{
    public int Id { get; set; }

    public DateTime Czas { get; set; }

    public string Nazwa { get; set; } = null!;

    public string? Opis { get; set; }

    public string Kod { get; set; } = null!;

    public short Status { get; set; }

    public string? Roz { get; set; }

    public int? Kid { get; set; }
}
