/*
 * Name and value entry per Kid and Rid; Type is a string, and Value may be null.
 */
using System;

namespace ralrero.data.Models;

public class KlienciUstawienia
{
    public int Id { get; set; }

    public int Kid { get; set; }

    public int Rid { get; set; }

    public string Name { get; set; } = null!;

    public string Type { get; set; } = null!;

    public string? Value { get; set; }
}
