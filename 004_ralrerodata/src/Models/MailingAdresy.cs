/*
 * Holds just an Id and a required Email string.
 */
namespace ralrero.data.Models;

public class MailingAdresy
{
    public int Id { get; set; }

    public string Email { get; set; } = null!;
}
