/*
 * Timestamped entry holding optional Tresc text.
 */
using System;

namespace ralrero.data.Models;

public class LimtelLog
{
    public int Id { get; set; }

    public DateTime Czas { get; set; }

    public string? Tresc { get; set; }
}
