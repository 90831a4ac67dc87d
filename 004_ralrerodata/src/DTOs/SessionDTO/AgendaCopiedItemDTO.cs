/*
 * A source agenda id with a destination agenda id that may be null.
 */
namespace ralrero.data.DTOs.SessionDTO
{
    public class AgendaCopiedItemDTO
    {
        public int? DestinationAgendaId { get; set; }
        public int SourceAgendaId { get; set; }
    }
}
