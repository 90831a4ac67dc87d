/*
 * Declares one asynchronous lookup that returns a SessionPointNumberingDTO for a session id.
 */
using ralrero.data.DTOs.SessionDTO;
using System.Threading.Tasks;

namespace ralrero.data.Services.Interfaces
{
    public interface IPointNumbering
    {
        Task<SessionPointNumberingDTO> GetPointNumbering(int sessionId);
    }
}
