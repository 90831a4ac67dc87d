/*
 * Flat record in which every member, Id included, is nullable, so an instance may hold no values
 * at all. Columns named Column5 to Column19 sit beside the named person and contact fields.
 */
using System;

namespace ralrero.data.Models;

public class Kartyrozmowy
{
    /// <summary>
    /// Id is int?, so a freshly constructed instance has no key value, unlike the other models
    /// here.
    /// </summary>
    public int? Id { get; set; }

    public int? TypKarty { get; set; }

    public DateTime? Data { get; set; }

    public int? Oldid { get; set; }

    public int? Osobaid { get; set; }

    public string? Column5 { get; set; }

    public string? Column6 { get; set; }

    public string? Tekst { get; set; }

    public string? Column8 { get; set; }

    public string? Uwagi { get; set; }

    public string? Column10 { get; set; }

    public string? Column11 { get; set; }

    public string? Nazwisko { get; set; }

    public string? Imie { get; set; }

    public string? Column14 { get; set; }

    public string? Stanowisko { get; set; }

    public string? Telefon { get; set; }

    public string? Komorka { get; set; }

    public string? Email { get; set; }

    public string? Column19 { get; set; }

    public int? Rid { get; set; }
}
