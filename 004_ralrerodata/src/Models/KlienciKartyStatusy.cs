namespace ralrero.data.Models;

/// <summary>
/// Statusy karty kontaktu
/// </summary>
public class KlienciKartyStatusy
{
    /// <summary>
    /// EF uses this as the key by convention, because it is named Id.
    /// </summary>
    public int Id { get; set; }

    /// <summary>
    /// Nazwa
    /// </summary>
    public string Nazwa { get; set; } = null!;
}
