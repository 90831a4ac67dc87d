/*
 * Lookup of Id and Nazwa; Nazwa must be assigned before use.
 */
namespace ralrero.data.Models;

public class KlienciDokumentyTypy
{
    public int Id { get; set; }

    public string Nazwa { get; set; } = null!;
}
