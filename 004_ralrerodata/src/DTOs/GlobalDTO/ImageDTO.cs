/*
 * Carries one image as a nullable string.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class ImageDTO
    {
        public string? Image { get; set; }
    }
}
