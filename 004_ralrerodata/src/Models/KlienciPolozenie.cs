/*
 * Stores B and L as required strings, linked to an optional Kid.
 */
namespace ralrero.data.Models;

public class KlienciPolozenie
{
    public int Id { get; set; }

    public int? Kid { get; set; }

    public string B { get; set; } = null!;

    public string L { get; set; } = null!;
}
