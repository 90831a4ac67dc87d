/*
 * An uploaded recording with its start timestamp, which keeps its UTC offset.
 */
using Microsoft.AspNetCore.Http;

namespace ralrero.data.DTOs.SessionDTO
{
    public class SessionAudioRecordDTO
    {
        public DateTimeOffset StartTimestamp { get;set;}
        public IFormFile Record { get; set; }
    }
}
