/*
 * Pairs a nullable integer value with a text label for one option.
 */
namespace ralrero.data.DTOs.MessageDTO
{
    public class SelectDTO
    {
        public int? value { get; set; }
        public string? label { get; set; }
    }
}
