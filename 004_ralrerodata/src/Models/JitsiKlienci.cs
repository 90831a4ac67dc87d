/*
 * Holds nullable Rid and Server integers, a required Data timestamp, and three optional string
 * codes.
 */
using System;

namespace ralrero.data.Models;

public class JitsiKlienci
{
    public int Id { get; set; }

    public int? Rid { get; set; }

    public DateTime Data { get; set; }

    public int? Server { get; set; }

    public string? Code { get; set; }

    public string? Adminkod { get; set; }

    public string? Userpin { get; set; }
}
