/*
 * Required Seatid and Participantid strings with an optional Rid and Typ and a Czas timestamp.
 */
using System;

namespace ralrero.data.Models;

public class MikrofonyDicentisKolejka
{
    public int Id { get; set; }

    public int? Rid { get; set; }

    public string Seatid { get; set; } = null!;

    public string Participantid { get; set; } = null!;

    public short? Typ { get; set; }

    public DateTime Czas { get; set; }
}
