/*
 * Declares group operations: listing groups for filters, sessions or voting, reading, adding,
 * updating and deleting a group, and finding the responsible and opinion groups for an agenda
 * point. It also covers the resolution-by-year flag and the user avatar update.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.GroupDTO;
using ralrero.data.DTOs.NewCadenceDTO;
using Microsoft.AspNetCore.Http;

namespace ralrero.data.Services.Interfaces;

public interface IGroupsService
{
    Task<List<GroupItemDTO>> GetGroups(bool isForSession, UserDTO currentUser, bool isForFilter); //isForSession to informacja, czy rady mają być brane pod uwagę dla wybierania grup dla tworzonej sesji, czy tylko w kontekście zwykłego filtra grup - isForSession

    Task<List<GroupItemDTO>> GetGroupsForVoting(int sessionId, UserDTO currentUser);

    Task<GroupItemDTO> GetGroupById(int groupId, UserDTO currentUser);

    Task<GroupAgendaNumerationDTO> GetGroupNumerationPointsBySessionForPublic(int sessionId);

    Task<GroupItemDTO> AddGroup(GroupItemDTO groupItemDTO, UserDTO currentUser);

    Task<GroupItemDTO> UpdateGroup(int groupId, GroupItemDTO groupItemDTO, UserDTO currentUser);

    Task<bool> UpdateUserAvatar(ImageDTO base64, UserDTO currentUser);

    /// <summary>
    /// ResolutionBeginByYear returns a bool and SetResolutionBeginByYear takes one, so together
    /// they read and write the same flag for the user.
    /// </summary>
    Task<bool> ResolutionBeginByYear(UserDTO currentUser);

    Task SetResolutionBeginByYear(bool set, UserDTO currentUser);

    Task DeleteGroup(int groupId, UserDTO currentUser);

    Task<IEnumerable<GroupItemDTO>> GetGroupsBySession(int sessionId, UserDTO currentUser);

    /// <summary>
    /// This method and GetOpinionGroupsByAgenda take pointId, cadenceId and lid instead of a
    /// UserDTO.
    /// </summary>
    Task<List<GroupItemDTO>> GetResponsibleGroupsByAgenda(int pointId, int cadenceId, int lid);

    Task<List<GroupItemDTO>> GetOpinionGroupsByAgenda(int pointId, int cadenceId, int lid);

    //NewCadence
    Task<IEnumerable<AvailableGroupsDTO>> GetGroupsWithUser(UserDTO currentUser);
}
