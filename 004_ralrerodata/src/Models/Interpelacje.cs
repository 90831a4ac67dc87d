/*
 * Plain data class with an integer Id, an optional Uid, a required Czas timestamp and a nullable
 * short Typ. Its text fields are all optional, and Status and Publiczny are non-nullable, so they
 * read 0 and false until set.
 */
using System;

namespace ralrero.data.Models;

public class Interpelacje
{
    public int Id { get; set; }

    public int? Uid { get; set; }

    public DateTime Czas { get; set; }

    public short? Typ { get; set; }

    public string? Temat { get; set; }

    public string? Tresc { get; set; }

    public short Status { get; set; }

    public string? Kod { get; set; }

    public string? Numer { get; set; }

    public bool Publiczny { get; set; }

    public string? Pkod { get; set; }

    public string? Okod { get; set; }
}
