/*
 * Declares one synchronous member, without a Task, that produces UserMicrophoneDTO entries for the
 * calling UserDTO.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.IntegrationDTO;
using ralrero.data.Enums;
using System.Collections.Generic;

namespace ralrero.data.Services.Interfaces
{
    public interface IMicrophoneService
    {
        IEnumerable<UserMicrophoneDTO> GetUsersMics(UserDTO currentUser);
    }
}
