/*
 * Lookup of Id and Nazwa, which stays null until assigned.
 */
namespace ralrero.data.Models;

public class KlienciKartyCele
{
    public int Id { get; set; }

    public string Nazwa { get; set; } = null!;
}
