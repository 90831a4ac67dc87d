namespace ralrero.data.DTOs.InteractiveDTO
{
    public class DiscussionTypeItemDTO
    {

    }
}
