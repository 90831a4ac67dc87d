/*
 * A template Name with an IsPublic flag that reads false unless set.
 */
namespace ralrero.data.DTOs.SessionTemplateDTO
{
    public class TemplateDTO
    {
        public bool IsPublic { get; set; }
        public string? Name { get; set; }
    }
}
