/*
 * Another Aid and Zid pair, with the same shape as MailAdresaci.
 */
namespace ralrero.data.Models;

public class MailNadawca
{
    public int Id { get; set; }

    public int? Aid { get; set; }

    public int? Zid { get; set; }
}
