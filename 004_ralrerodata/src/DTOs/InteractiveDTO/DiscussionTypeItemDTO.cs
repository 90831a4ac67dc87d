/*
 * A discussion type with a short Id and a Name.
 */
namespace ralrero.data.DTOs.InteractiveDTO
{
    public class DiscussionTypeItemDTO
    {
        public short Id { get; set; }
        public string? Name { get; set; }
    }
}
