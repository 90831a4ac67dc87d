/*
 * Link row joining one KameraPozycje to one Ludzie; either side may be null.
 */
namespace ralrero.data.Models;

public class KameraPozycjeUzytkownicy
{
    public int Id { get; set; }

    public int? PositionId { get; set; }

    public virtual KameraPozycje? Position { get; set; }

    public int? PersonId { get; set; }

    public virtual Ludzie? Person { get; set; }
}
