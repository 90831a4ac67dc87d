/*
 * Uploaded files for an agenda item, with a Resolution flag; Files may be null.
 */
using Microsoft.AspNetCore.Http;

namespace ralrero.data.DTOs.SessionDTO
{
    public class AgendaItemAttachmentsDTO
    {
        public bool Resolution { get; set; }
        public IFormFileCollection? Files { get; set; }
    }
}
