/*
 * Lookup row of Id and Nazwa; Nazwa is null until assigned, despite its type.
 */
namespace ralrero.data.Models;

public class InterpelacjeTypy
{
    public int Id { get; set; }

    public string Nazwa { get; set; } = null!;

    public string? NazwaLong { get; set; }
}
