/*
 * Holds Styles text tied to RadaKadencje, RadyMiejskie and Uzytkownicy through id and navigation
 * pairs, along with a Revision number and created and updated timestamps.
 */
using System;

namespace ralrero.data.Models;

public class KlienciNowaRalreRoCss
{
    public int Id { get; set; }

    public int? CadenceId { get; set; }

    public virtual RadaKadencje? Cadence { get; set; }

    public int? CouncilId { get; set; }

    public virtual RadyMiejskie? Council { get; set; }

    public int? UserId { get; set; }

    /// <summary>
    /// Unlike the other two navigations, User is not declared virtual.
    /// </summary>
    public Uzytkownicy? User { get; set; }

    public string Styles { get; set; } = null!;

    public int Revision { get; set; }

    public DateTime CreatedDate { get; set; }

    public DateTime UpdatedDate { get; set; }
}
