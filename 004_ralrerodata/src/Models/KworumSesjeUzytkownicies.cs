/*
 * Joins Sesje and Ludzie through nullable id and navigation pairs, and records a
 * PresenceConfirmTime.
 */
using System;

namespace ralrero.data.Models;

public class KworumSesjeUzytkownicies
{
    public int Id { get; set; }

    public virtual Sesje? Session { get; set; }

    public int? SessionId { get; set; }

    public virtual Ludzie? Person { get; set; }

    public int? PersonId { get; set; }

    public DateTime PresenceConfirmTime { get; set; }
}
