/*
 * Entity row with an IP, a time, Plik and Qs text, and a non-nullable Uid.
 */
namespace ralrero.data.Models;

public class Zapytanium
{
    public int Id { get; set; }

    public string Ip { get; set; }

    public DateTime Czas { get; set; }

    public string Plik { get; set; }

    public string Qs { get; set; }

    public int Uid { get; set; }
}
