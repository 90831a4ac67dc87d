/*
 * Lists the sessions available to the integration and reads a single session by id.
 */
using ralrero.data.DTOs.GlobalDTO;

namespace ralrero.client.ResourceServices.Interfaces;

public interface IeSesjaSessionService
{
    Task<IEnumerable<SessionDTO>> GetAllForIntegration();
    Task<SessionDTO> GetSession(int sessionId);
}
