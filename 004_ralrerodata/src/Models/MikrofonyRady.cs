/*
 * Entry with Pleft and Ptop integer offsets and required Kod, Serial, Seatid and Devicename
 * strings, which stay null until assigned.
 */
namespace ralrero.data.Models;

public class MikrofonyRady
{
    public int Id { get; set; }

    public int? Mikrofon { get; set; }

    public int? Rid { get; set; }

    public int Pleft { get; set; }

    public int Ptop { get; set; }

    public string Kod { get; set; } = null!;

    public string Serial { get; set; } = null!;

    public string Seatid { get; set; } = null!;

    public string Devicename { get; set; } = null!;
}
