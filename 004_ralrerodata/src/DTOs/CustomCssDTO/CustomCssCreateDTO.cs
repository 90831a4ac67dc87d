/*
 * Carries only the Styles text of a new custom CSS entry.
 */
namespace ralrero.data.DTOs.CustomCssDTO
{
    public class CustomCssCreateDTO
    {
        public string? Styles { get; set; }
    }
}
