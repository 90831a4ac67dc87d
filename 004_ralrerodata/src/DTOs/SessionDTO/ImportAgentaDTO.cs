/*
 * A SessionId paired with an uploaded agenda file for that session.
 */
using Microsoft.AspNetCore.Http;

namespace ralrero.data.DTOs.SessionDTO
{
    public class ImportAgentaDTO
    {
        public int SessionId { get; set; }
        public IFormFile AgendaFile { get; set; }              
    }
}
