/*
 * A lighter public session shape with client, session, numbering, logo and a tk string, but
 * without discussion or break state.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.GroupDTO;

namespace ralrero.data.DTOs.SessionDTO
{
    public class PublicSessionInfoDTO
    {
        public string? client { get; set; }
        public GlobalDTO.SessionDTO? session { get; set; }
        public GroupAgendaNumerationDTO? numerations { get; set; }
        public ImageDTO? Logo { get; set; }
        public string? tk { get; set; }
    }
}
