/*
 * Declares one asynchronous call that returns a token string for the given user.
 */
using ralrero.data.DTOs.GlobalDTO;

namespace ralrero.data.Services.Interfaces;

public interface ICadenceService
{
    Task<string> GetTokenByUser(UserDTO currentUser);
}
