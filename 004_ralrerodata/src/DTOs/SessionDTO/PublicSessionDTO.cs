/*
 * Collects what a public session view shows in one object: client name, session, the current
 * discussion, active point id, agenda numbering, break state, logo and placeholder. Every member
 * is nullable, so any part may be absent.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.GroupDTO;
using ralrero.data.DTOs.PlaceholderDTO;
using ralrero.data.DTOs.SignalRDTO.Discussion;
using ralrero.data.DTOs.SignalRDTO.Session;

namespace ralrero.data.DTOs.SessionDTO
{
    public class PublicSessionDTO
    {
        public string? client { get; set; }
        public GlobalDTO.SessionDTO? session { get; set; }
        public DiscussComplexDTO? discussion { get; set; }
        public int? activePoint { get; set; }
        public GroupAgendaNumerationDTO? numerations { get; set; }
        public CurrentSessionBreakStateDTO? sesbreak { get; set; }
        public ImageDTO? Logo { get; set; }
        public PlaceholderResponseDTO? Placeholder { get; set; }
    }
}
