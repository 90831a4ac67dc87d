/*
 * Holds a single optional Email and has no Id property of its own.
 */
namespace ralrero.data.Models;

public class MailingSzkoly1
{
    public string? Email { get; set; }
}
