namespace ralrero.data.DTOs.InteractiveDTO
{
    public class DiscussionItemDTO
    {
        public int? UserId { get; set; }
    }
}
