/*
 * Required Stopka text, kept per optional Uid.
 */
namespace ralrero.data.Models;

public class MailStopki
{
    public int Id { get; set; }

    public int? Uid { get; set; }

    public string Stopka { get; set; } = null!;
}
