/*
 * Collects a session's metadata, its council, the per-user read records and the user types. Every
 * member is initialized, so none is null on a new instance.
 */
namespace ralrero.data.DTOs.SessionDTO
{
    public class SessionComplexMetadataDTO
    {
        public SessionMetadataDTO Session { get; set; } = new SessionMetadataDTO();

        public CityCouncilDTO CityCouncil { get; set; } = new CityCouncilDTO();

        public IEnumerable<UserSessionReadDTO> UserSessionReads { get; set; } = Enumerable.Empty<UserSessionReadDTO>();

        public IEnumerable<PeopleTypeItemDTO> UserTypes { get; set; } = Enumerable.Empty<PeopleTypeItemDTO>();
    }
}
