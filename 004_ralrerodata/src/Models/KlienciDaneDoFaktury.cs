/*
 * Two parallel address blocks, Nabywca and Odbiorca, each with a name, address, postal code, town,
 * post office and country. The class also holds NabywcaNip, FakturyEmail and an optional Kid link.
 */
namespace ralrero.data.Models;

public class KlienciDaneDoFaktury
{
    public int Id { get; set; }

    public int? Kid { get; set; }

    public string? NabywcaNazwa { get; set; }

    public string? NabywcaAdres { get; set; }

    public string? NabywcaKodPocztowy { get; set; }

    public string? NabywcaMiejscowosc { get; set; }

    public string? NabywcaPoczta { get; set; }

    public string? NabywcaNip { get; set; }

    /// <summary>
    /// Unlike the strings, both country ids are non-nullable and read 0 when not set.
    /// </summary>
    public int NabywcaKraj { get; set; }

    public string? OdbiorcaNazwa { get; set; }

    public string? OdbiorcaAdres { get; set; }

    public string? OdbiorcaKodPocztowy { get; set; }

    public string? OdbiorcaMiejscowosc { get; set; }

    public string? OdbiorcaPoczta { get; set; }

    public int OdbiorcaKraj { get; set; }

    public string? FakturyEmail { get; set; }
}
