/*
 * Records a Czas and an optional Ip against an optional Uid and Kid.
 */
using System;

namespace ralrero.data.Models;

public class KomunikatyOdczyt
{
    public int Id { get; set; }

    public int? Uid { get; set; }

    public int? Kid { get; set; }

    public DateTime Czas { get; set; }

    public string? Ip { get; set; }
}
