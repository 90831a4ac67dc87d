/*
 * Telefon entry with a Czas timestamp and a Zapisano flag that reads false until set.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;

namespace ralrero.data.Models;

public class LimtelPolaczenium
{
    public int Id { get; set; }

    public string? Telefon { get; set; }

    public DateTime Czas { get; set; }

    public bool Zapisano { get; set; }
}
