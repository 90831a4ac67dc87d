/*
 * An email about a meeting: form attachments, Subject, an Email string, the ids of chosen users
 * and extra recipients given as strings in CustomUser.
 */
using Microsoft.AspNetCore.Http;

namespace ralrero.data.DTOs.SessionDTO
{
    public class SendMeetingRegardingDTO
    {
        public IFormCollection Attachments { get; set; }

        public string Subject { get; set; }
        public string Email { get; set; }

        public IEnumerable<int> SelectedUsers { get; set; }
        public IEnumerable<string> CustomUser { get; set; }

    }
}
