/*
 * Optional Czas recorded against an optional Zid and Uid.
 */
using System;

namespace ralrero.data.Models;

public class MailOdczyt
{
    public int Id { get; set; }

    public int? Zid { get; set; }

    public int? Uid { get; set; }

    public DateTime? Czas { get; set; }
}
