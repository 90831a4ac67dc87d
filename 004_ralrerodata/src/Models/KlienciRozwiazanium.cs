/*
 * Links an optional Kid and Rid; Dokiedy stays null when unset.
 */
using System;

namespace ralrero.data.Models;

public class KlienciRozwiazanium
{
    public int Id { get; set; }

    public int? Kid { get; set; }

    public int? Rid { get; set; }

    public DateTime? Dokiedy { get; set; }
}
