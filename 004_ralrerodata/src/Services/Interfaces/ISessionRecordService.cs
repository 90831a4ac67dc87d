/*
 * Declares one asynchronous call that adds a SessionAudioRecordDTO to a session for the given
 * caller.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.SessionDTO;
using System.Threading.Tasks;

namespace ralrero.data.Services.Interfaces
{
    public interface ISessionRecordService
    {
        Task AddSessionRecord(int sessionId, SessionAudioRecordDTO data, UserDTO currentUser);
    }
}
