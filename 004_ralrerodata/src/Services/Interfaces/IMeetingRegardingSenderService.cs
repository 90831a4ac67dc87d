using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Enums;
using ralrero.data.Models;
using Microsoft.EntityFrameworkCore;
using System.Threading.Tasks;

namespace ralrero.data.Services.Interfaces
{
    /// <summary>
    /// Service for sending meeting regarding messages.
    /// </summary>
    public interface IMeetingRegardingSenderService
    {
        /// <summary>
        /// Sends meeting regarding mail.
        /// </summary>
        /// <param name="data">data</param>
        /// <param name="currentUser">current user</param>
        Task SendMeetingRegarding(SendMeetingRegardingDTO data, UserDTO currentUser);
    }
}
