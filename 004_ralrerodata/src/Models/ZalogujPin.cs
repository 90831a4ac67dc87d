/*
 * Keyless EF Core result shape: with no primary key configured, EF Core never change-tracks these
 * rows.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models;

[Keyless]
public class ZalogujPin
{
    public string wynik { get; set; }
    public int id { get; set; }
    public int lid { get; set; }
    public string imie { get; set; }
    public string nazwisko { get; set; }
    public int kid { get; set; }
    public int rid { get; set; }
}
