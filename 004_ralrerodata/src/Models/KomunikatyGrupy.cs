/*
 * Join row pairing an optional Kid with an optional Gid.
 */
namespace ralrero.data.Models;

public class KomunikatyGrupy
{
    public int Id { get; set; }

    public int? Kid { get; set; }

    public int? Gid { get; set; }
}
