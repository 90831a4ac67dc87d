/*
 * Declares three asynchronous operations. One creates a new cadence from a CreateNewCadenceDTO
 * with an int result. One checks a bool condition for the caller. One exports account data for
 * new_kid as a string, byte array and string tuple.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.NewCadenceDTO;
using ralrero.data.Enums;
using ralrero.data.Models;
using Microsoft.Data.SqlClient;
using Microsoft.EntityFrameworkCore;
using System.Threading.Tasks;

namespace ralrero.data.Services.Interfaces
{
    public interface INewCadenceCreatroService
    {
        public Task<(string, byte[], string)> ExportUsersAccountInfosToWord(int new_kid, UserDTO userDTO);
        public Task<int> CreateClientNewCadence(CreateNewCadenceDTO cadence, UserDTO currentUser);
        public Task<bool> CheckIfClientHasTransmissionSettings(UserDTO currentUser);
    }
}
