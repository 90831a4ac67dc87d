/*
 * Named row bound to a non-nullable Kid that reads 0 until set.
 */
namespace ralrero.data.Models;

public class Komisje
{
    public int Id { get; set; }

    public string Nazwa { get; set; } = null!;

    public int Kid { get; set; }
}
