/*
 * Lookup entity that pairs an int id with a name, matching the type of Zamowienium's nullable Typ.
 */
namespace ralrero.data.Models;

public class ZamowieniaTypy
{
    public int Id { get; set; }

    public string Nazwa { get; set; }
}
