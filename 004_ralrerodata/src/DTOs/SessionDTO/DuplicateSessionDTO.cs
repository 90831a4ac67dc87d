/*
 * Wraps the copy options used when duplicating a session; Options starts as a new instance with
 * default flags.
 */
namespace ralrero.data.DTOs.SessionDTO
{
    public class DuplicateSessionDTO
    {
        public CopyAgentItemBetweenSessionOptionsDTO Options { get; set; } = new();
    }
}
