/*
 * Lookup of Id and Nazwa, where Nazwa may be null, unlike the sibling lookups.
 */
namespace ralrero.data.Models;

public class KlienciStatusy
{
    public int Id { get; set; }

    public string? Nazwa { get; set; }
}
