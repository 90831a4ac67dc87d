namespace ralrero.data.Models;

/// <summary>
/// Linki - popularne adresy, po najechaniu na ikonę serce / salon pokazuje 12 najpopularniejszych linków
/// </summary>
public class Linki
{
    public int Id { get; set; }

    public string Url { get; set; } = null!;

    /// <summary>
    /// A non-nullable int that is 0 on a new instance.
    /// </summary>
    public int Odslony { get; set; }

    public string Nazwa { get; set; } = null!;
}
