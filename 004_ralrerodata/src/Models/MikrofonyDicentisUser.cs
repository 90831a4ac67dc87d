/*
 * Holds the string identifiers UserId and ParticipantId plus first and last names, with an
 * optional Nfcid, CanUsePriority, Rid and Uid. The integer Id is declared last.
 */
namespace ralrero.data.Models;

public class MikrofonyDicentisUser
{
    public string UserId { get; set; } = null!;

    public string ParticipantId { get; set; } = null!;

    public string FirstName { get; set; } = null!;

    public string LastName { get; set; } = null!;

    public string? Nfcid { get; set; }

    public int? CanUsePriority { get; set; }

    public int? Rid { get; set; }

    public int? Uid { get; set; }

    public int Id { get; set; }
}
