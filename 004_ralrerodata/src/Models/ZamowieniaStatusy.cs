/*
 * Lookup entity that pairs a byte id with a name; its Id has the same type as Zamowienium.Status.
 */
namespace ralrero.data.Models;

public class ZamowieniaStatusy
{
    public byte Id { get; set; }

    public string Nazwa { get; set; }
}
