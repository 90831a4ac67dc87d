/*
 * Lookup of Kraj and Ksymbol, two required strings that start null.
 */
namespace ralrero.data.Models;

public class Kraje
{
    public int Id { get; set; }

    public string Kraj { get; set; } = null!;

    public string Ksymbol { get; set; } = null!;
}
