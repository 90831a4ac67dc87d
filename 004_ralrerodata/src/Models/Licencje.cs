/*
 * Licencja string with a DataWaznosci date, a required Rid and a tri-state Active flag.
 */
using System;

namespace ralrero.data.Models;

public class Licencje
{
    public int Id { get; set; }

    public DateTime DataWaznosci { get; set; }

    public int Rid { get; set; }

    public string Licencja { get; set; } = null!;

    public bool? Active { get; set; }
}
