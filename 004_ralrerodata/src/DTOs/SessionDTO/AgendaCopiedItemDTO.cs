namespace ralrero.data.DTOs.SessionDTO
{
    public class AgendaCopiedItemDTO
    {
        public int? DestinationAgendaId { get; set; }
        public string? Duration { get; set; }
        public string? Name { get; set; }
        public int SourceAgendaId { get; set; }
    }
}
