/*
 * Nazwa and Src strings bound to an optional IdMaila.
 */
namespace ralrero.data.Models;

public class MailZalaczniki
{
    public int Id { get; set; }

    public string Nazwa { get; set; } = null!;

    public string Src { get; set; } = null!;

    public int? IdMaila { get; set; }
}
