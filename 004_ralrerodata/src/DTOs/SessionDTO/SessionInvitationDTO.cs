/*
 * Invitation text for a session, split into Header, Body and Footer, with a list of nullable
 * person ids.
 */
namespace ralrero.data.DTOs.SessionDTO
{
    public class SessionInvitationDTO
    {
        public int SessionId { get; set; }
        public string Body { get; set; }
        public string Header { get; set; }
        public string Footer { get; set; }
        public List<int?> PeopleList { get; set; }
    }
}
