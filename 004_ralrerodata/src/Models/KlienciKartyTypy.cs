/*
 * Lookup of Id and Nazwa; Nazwa starts null despite its type.
 */
namespace ralrero.data.Models;

public class KlienciKartyTypy
{
    public int Id { get; set; }

    public string Nazwa { get; set; } = null!;
}
