/*
 * Declares one asynchronous lookup that returns a list of account errors for the given lid and
 * uid.
 */
using ralrero.data.DTOs.UserDTO;

namespace ralrero.data.Services.Interfaces;
public interface IAccountService
{
    Task<List<UserAccountErrorDTO>> GetAccountErrors(int lid, int uid);
}
