/*
 * Declares user and contact management: contact CRUD, login data and permissions, personal and
 * account settings, password, PIN and email flows, licence counts and admin invitation text. Many
 * members take the acting UserDTO. The forgot-password and reset calls, contact creation and
 * deletion, and the temporary user calls do not.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.GroupDTO;
using ralrero.data.DTOs.IntegrationDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.DTOs.ToolsDTO;
using ralrero.data.DTOs.UserDTO;
using ralrero.data.Models;

namespace ralrero.data.Services.Interfaces
{
    /// <summary>
    /// Service for user management
    /// </summary>
    public interface IUserService
    {
        /// <summary>
        /// This takes the Punkty model entity itself rather than an id.
        /// </summary>
        Task<UserBasicDataDTO> GetUserDataForAgenda(Punkty point);
        /// <summary>
        /// This needs both the user id and a lid.
        /// </summary>
        Task<PeopleDTO> GetUserById(int userId, int lid);
        Task<string> GetUserQrCode(int userId, UserDTO currentUser);
        Task CreateContact(PeopleFormDTO request);
        /// <summary>
        /// This returns a list, so zero or several PeopleDTO can come back for one request.
        /// </summary>
        Task<List<PeopleDTO>> CheckContactExist(PeopleFormDTO request, UserDTO currentUser);
        Task UpdateContact(int contactId, PeopleFormDTO request, UserDTO currentuser);
        Task DeleteContact(int userId);
        Task<ComplexUserTOUpdate> GetUseeToEdit(int userId, UserDTO currentUser);
        Task AddOrUpdateUserPublicInfo(int lid, UserPublicInfoDTO p, UserDTO currentUser);
        Task<UserPublicInfoDTO?> GetUserPublicInfo(int lid, UserDTO currentUser);
        Task AddOrEditUserPermission(int userId, List<PermissionsToUpdateDTO> request, UserDTO currentUser);
        /// <summary>
        /// This returns an int, unlike the permission setters around it, which return nothing.
        /// </summary>
        Task<int> AddOrEditUserLoginData(int userId, UserToEditDTO request, UserDTO currentUser);
        Task AddMultiplePersons(List<AddMultiplePersonsDTO> data, UserDTO currentUser);
        Task AddOrEditUserGroupsPermission(int userId, List<PermissionsToUpdateDTO> groupsPermissions, UserDTO currentUser);
        /// <summary>
        /// Temporary users are added by username and role and removed by request user id, both
        /// within one cadenceId.
        /// </summary>
        Task AddTemporaryUser(string username, string role, int cadenceId);
        Task RemoveRemporaryUser(int requestUserId, int cadenceId);
        Task<UserPersonalDataDTO> GetUserPersonalInfo(int lid);
        Task<UserPersonalDataDTO> UpdateUserPersonalInfo(UserPersonalDataDTO request, UserDTO currentUser);
        Task<UserSettingsDataDTO> GetUserAccountSettings(int lid);
        Task<UserSettingsDataDTO> UpdateUserAccountSettings(UserSettingsDataDTO request, UserDTO currentUser);
        /// <summary>
        /// Both credential changes return a bool result.
        /// </summary>
        Task<bool> ChangeOwnPassowrd(ChangeOwnPasswordDTO request, UserDTO currentUser);
        Task<bool> ChangeOwnPin(UserChangePinDTO request, UserDTO currentUser);
        Task ConfirmUserEmail(string token, UserDTO currentUser);
        Task SendEmalConfirmationMessage(UserDTO currentUser);
        Task UserForgotPassword(UserForgotPasswordDTO request);
        Task ValidateResetPaswwordToken(string token);
        Task ResetUserPassword(UserResetPasswordDTO request);
        /// <summary>
        /// This is synchronous and returns an IEnumerable directly, not a Task.
        /// </summary>
        IEnumerable<IntegrationUserDTO> GetIntegrationUser(UserDTO currentUser);
        Task<string> GetUserCode(UserDTO currentUser);
        Task NoShowPasswordReminder(UserDTO currentUser);
        Task RemindChangePasswordLater(UserDTO currentUser);
        Task<bool> CheckUserEmail(int lid, string email, int cadenceId);
        Task<List<AdministratorDTO>> GetClientAdministrators(UserDTO userDTO);
        /// <summary>
        /// The licence counts come back as plain ints.
        /// </summary>
        Task<int> GetAvailableLicenses(UserDTO userDTO);
        Task<int> GetAvailableAdminLicenses(UserDTO userDTO);
        Task<UserInvitationDataDTO> GetAdminUserInvitationData(UserDTO userDTO);
        /// <summary>
        /// Header and footer are passed as two strings. GetAdminUserInvitationData reads a
        /// UserInvitationDataDTO for the same user.
        /// </summary>
        Task SetAdminUserInvitationData(UserDTO userDTO, string header, string footer);
    }
}
