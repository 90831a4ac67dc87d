/*
 * Path entry keyed by Rid, Kid and Type integers that read 0 until set; Time may be null.
 */
using System;

namespace ralrero.data.Models;

public class KlienciLogo
{
    public int Id { get; set; }

    public int Rid { get; set; }

    public int Kid { get; set; }

    public string Path { get; set; } = null!;

    public DateTime? Time { get; set; }

    public int Type { get; set; }
}
