/*
 * Note with a required Tresc text and Czas timestamp, optionally linked by Uid and Kid.
 */
using System;

namespace ralrero.data.Models;

public class KlienciNotatki
{
    public int Id { get; set; }

    public int? Uid { get; set; }

    public DateTime Czas { get; set; }

    public string Tresc { get; set; } = null!;

    public int? Kid { get; set; }
}
