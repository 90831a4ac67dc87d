/*
 * Declares reading and saving a user's settings by kid and user id, plus updating email settings.
 * Both writes take the current UserDTO.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.UserDTO;

namespace ralrero.data.Services.Interfaces
{
    public interface IUserSettingsService
    {
        Task<UserSettingsDTO> GetUserSettings(int kid, int userId);
        Task<UserSettingsDTO> SaveAllUserSettings(UserSettingsDTO request, UserDTO currentUser);
        Task UpdateUserAccountEmailSettings(UserEmailAccountSettingsDTO request, UserDTO currentUser);
    }
}
