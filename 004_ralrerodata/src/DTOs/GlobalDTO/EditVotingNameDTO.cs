/*
 * Holds an Id, a Sid and a new Name for the voting.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class EditVotingNameDTO
    {
        public int Id { get; set; }
        public string? Name { get; set; }
        public int Sid { get; set; }
    }
}
