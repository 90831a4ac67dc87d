/*
 * Join row pairing an optional Kid with an optional Lid.
 */
namespace ralrero.data.Models;

public class KomunikatyLudzie
{
    public int Id { get; set; }

    public int? Kid { get; set; }

    public int? Lid { get; set; }
}
