/*
 * Pairs two nullable integers, Iid and Uid, under its own Id.
 */
namespace ralrero.data.Models;

public class InterpelacjeUzytkownicy
{
    public int Id { get; set; }

    public int? Iid { get; set; }

    public int? Uid { get; set; }
}
