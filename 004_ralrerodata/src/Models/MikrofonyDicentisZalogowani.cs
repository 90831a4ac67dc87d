/*
 * Pairs a Seatid with a Participantid at a given Czas, optionally per Rid.
 */
using System;

namespace ralrero.data.Models;

public class MikrofonyDicentisZalogowani
{
    public int Id { get; set; }

    public string Seatid { get; set; } = null!;

    public string Participantid { get; set; } = null!;

    public DateTime Czas { get; set; }

    public int? Rid { get; set; }
}
