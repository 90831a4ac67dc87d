/*
 * Linked to another record only through the nullable integer Iid. Plik and Publiczny read false
 * until set, and Typ is a byte, so it holds 0 to 255.
 */
using System;

namespace ralrero.data.Models;

public class InterpelacjeOdpowiedzi
{
    public int Id { get; set; }

    public int? Uid { get; set; }

    public DateTime Czas { get; set; }

    public string? Tresc { get; set; }

    public short Status { get; set; }

    public string? Code { get; set; }

    public int? Iid { get; set; }

    public bool Plik { get; set; }

    public string? Roz { get; set; }

    public bool Publiczny { get; set; }

    public byte Typ { get; set; }
}
