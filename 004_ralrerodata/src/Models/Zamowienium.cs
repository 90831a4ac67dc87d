/*
 * Entity row with a required time and byte status, a name and description, and optional id links,
 * quantity and module.
 */
namespace ralrero.data.Models;

public class Zamowienium
{
    public int Id { get; set; }

    public int? Typ { get; set; }

    public DateTime Czas { get; set; }

    /// <summary>
    /// A byte holds only values from 0 to 255.
    /// </summary>
    public byte Status { get; set; }

    public string Nazwa { get; set; }

    public string Opis { get; set; }

    public int? Rid { get; set; }

    public int? Uid { get; set; }

    public string Ip { get; set; }

    public int? Ilosc { get; set; }

    public int? Modul { get; set; }
}
