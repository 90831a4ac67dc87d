/*
 * Address row with a required Email and an optional Nazwa.
 */
namespace ralrero.data.Models;

public class MailAdresy
{
    public int Id { get; set; }

    public string Email { get; set; } = null!;

    public string? Nazwa { get; set; }
}
