/*
 * Holds a Start time and a non-nullable Sid beside an optional Kid and Rid.
 */
using System;

namespace ralrero.data.Models;

public class KworumAktywne
{
    public int Id { get; set; }

    public int? Kid { get; set; }

    public int? Rid { get; set; }

    public DateTime Start { get; set; }

    public int Sid { get; set; }
}
