/*
 * Holds only an Id and an optional Rid.
 */
namespace ralrero.data.Models;

public class KlienciPrezentacje
{
    public int Id { get; set; }

    public int? Rid { get; set; }
}
