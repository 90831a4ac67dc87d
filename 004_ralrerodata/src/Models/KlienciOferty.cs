/*
 * Minimal record of an Id, an optional Rid and a Czas timestamp.
 */
using System;

namespace ralrero.data.Models;

public class KlienciOferty
{
    public int Id { get; set; }

    public int? Rid { get; set; }

    public DateTime Czas { get; set; }
}
