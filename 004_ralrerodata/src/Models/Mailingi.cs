/*
 * Temat and Tresc texts with a Czas timestamp and a short Status that reads 0 until set.
 */
using System;

namespace ralrero.data.Models;

public class Mailingi
{
    public int Id { get; set; }

    public DateTime Czas { get; set; }

    public short Status { get; set; }

    public string Temat { get; set; } = null!;

    public string Tresc { get; set; } = null!;
}
