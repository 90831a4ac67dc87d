/*
 * Same Aid and Zid pairing shape as MailAdresaci, stored as a separate type.
 */
namespace ralrero.data.Models;

public class MailCc
{
    public int Id { get; set; }

    public int? Aid { get; set; }

    public int? Zid { get; set; }
}
