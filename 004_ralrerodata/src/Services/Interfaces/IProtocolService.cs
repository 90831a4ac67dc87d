/*
 * Declares updating, deleting and reading protocol data for a session. Each call takes the
 * caller's UserDTO, and deleteProtocol returns a bool.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.ProtocolDTO;
using System.Threading.Tasks;

namespace ralrero.data.Services.Interfaces
{
    public interface IProtocolService
    {
        Task<BasicProtocolDTO> updateProtocol(BasicProtocolDTO protocolDTO, int sessionId, UserDTO userDTO);

        Task<bool> deleteProtocol(int sessionId, int id, UserDTO userDTO);

        Task<MainProtocolObjectDTO> getProtocolData(int sessionId, UserDTO userDTO);
    }
}
