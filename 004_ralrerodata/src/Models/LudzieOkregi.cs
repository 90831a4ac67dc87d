/*
 * Text details for an optional Lid: Dyzur, Okreg, OkregOpis, Email, Klub, TelefonKontaktowy and
 * AdresEpuap. Every text field is nullable.
 */
namespace ralrero.data.Models;

public class LudzieOkregi
{
    public int Id { get; set; }

    public int? Lid { get; set; }

    public string? Dyzur { get; set; }

    public string? Okreg { get; set; }

    public string? OkregOpis { get; set; }

    public string? Email { get; set; }

    public string? Klub { get; set; }

    public string? TelefonKontaktowy { get; set; }

    public string? AdresEpuap { get; set; }
}
