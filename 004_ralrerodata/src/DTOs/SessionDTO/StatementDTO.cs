/*
 * A statement with a nullable Id, an Autor integer, a Date and Description text.
 */
namespace ralrero.data.DTOs.SessionDTO
{
    public class StatementDTO
    {
        public int? Id { get; set; }

        public int? Autor { get; set; }

        public DateTime? Date { get; set; }

        public string? Description { get; set; }

    }
}
