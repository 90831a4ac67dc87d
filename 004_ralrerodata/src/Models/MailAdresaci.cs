/*
 * Join row pairing an optional Aid with an optional Zid.
 */
namespace ralrero.data.Models;

public class MailAdresaci
{
    public int Id { get; set; }

    public int? Aid { get; set; }

    public int? Zid { get; set; }
}
