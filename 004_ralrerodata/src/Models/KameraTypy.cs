using System.ComponentModel.DataAnnotations;

namespace ralrero.data.Models;

/// <summary>
/// [Required] on a string also fails validation for empty text, not only for null.
/// </summary>
public class KameraTypy
{
    public int Id { get; set; }

    /// <summary>
    /// Producent
    /// </summary>
    [Required]
    public string Manufactur { get; set; } = null!;

    /// <summary>
    ///  Model
    /// </summary>
    [Required]
    public string Model { get; set; } = null!;

    /// <summary>
    /// Opis
    /// </summary>
    public string? Description { get; set; }
}
