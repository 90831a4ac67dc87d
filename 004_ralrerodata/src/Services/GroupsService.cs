/*
 * Reads and edits the groups (LudzieTypy rows) of a cadence, and handles two per-user or
 * per-cadence settings: the avatar file and the yearly resolution numbering flag. Most queries
 * match rows on currentUser.Kid, so a caller normally sees only their own cadence's groups. Read
 * queries are untracked, and rows are mapped with ToGroupDTO in memory after loading. AddGroup and
 * UpdateGroup share ApplyGroup for the editable fields. UpdateGroup and DeleteGroup load through
 * GetCadenceGroup, which also skips inactive rows, so a deleted group cannot be edited or deleted
 * again.
 */
using ralrero.common.Exceptions;
using ralrero.common.Services.Interfaces;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.GroupDTO;
using ralrero.data.DTOs.NewCadenceDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;

namespace ralrero.data.Services;

/// <summary>
/// Groups of people (councils, committees, clubs): the LudzieTypy rows of a cadence (Kid).
/// A deleted group stays in the table with Aktywny false.
/// </summary>
public class GroupsService : BaseService, IGroupsService
{
    /// <summary>
    /// Used only by AddGroup and UpdateGroup, which log the exception with the method name and
    /// rethrow it.
    /// </summary>
    private readonly ILogger<GroupsService> _logger;

    public GroupsService(
        IeSesjaRepository ralreRoRepository,
        IConfiguration configuration,
        IExecutionTimeMeasure measure,
        ILogger<GroupsService> logger) : base(ralreRoRepository, configuration, measure)
    {
        _logger = logger;
    }

    public async Task<List<GroupItemDTO>> GetGroups(bool isForSession, UserDTO currentUser, bool isForFilter)
    {
        // The query stays an IQueryable until ToListAsync, so each optional filter below becomes
        // part of the same SQL statement.
        var groups = _ralreRoRepository.LudzieTypies.Where(group => group.Kid == currentUser.Kid && group.Aktywny == true);

        // Dla tworzonej sesji tylko grupy, które odbywają posiedzenia.
        if (isForSession)
        {
            groups = groups.Where(group => group.Posiedzenia);
        }

        // Filtr grup pokazuje tylko grupy widoczne.
        if (isForFilter)
        {
            // Only rows whose Widoczny is false are dropped.
            groups = groups.Where(group => group.Widoczny != false);
        }

        // Sorting by Nazwa runs in the database, and the mapping to GroupItemDTO runs on the
        // loaded list.
        return (await groups.OrderBy(group => group.Nazwa).AsNoTracking().ToListAsync()).Select(group => group.ToGroupDTO()).ToList();
    }

    public async Task<List<GroupItemDTO>> GetGroupsForVoting(int sessionId, UserDTO currentUser)
    {
        // GetGroupsBySession returns an empty list for an unknown or foreign session, so this
        // check is what turns that case into NotFoundException.
        if (!await _ralreRoRepository.Sesjes.AnyAsync(session => session.Id == sessionId && session.Kid == currentUser.Kid))
        {
            throw new NotFoundException("Cannot find session");
        }

        return (await GetGroupsBySession(sessionId, currentUser)).ToList();
    }

    public async Task<GroupItemDTO> GetGroupById(int groupId, UserDTO currentUser)
    {
        // Throws NotFoundException for a group of another cadence or an inactive one.
        return (await GetCadenceGroup(groupId, currentUser)).ToGroupDTO();
    }

    public async Task<GroupAgendaNumerationDTO> GetGroupNumerationPointsBySessionForPublic(int sessionId)
    {
        // Only the session id selects the row, with no cadence filter. Both the session link and
        // the group must be active, and with several matches the first row returned is used, since
        // no ordering is given.
        var group = await _ralreRoRepository.SesjeGrupies
            .Where(item => item.Sid == sessionId && item.Aktywny == true && item.LudzieTypy != null && item.LudzieTypy.Aktywny == true)
            .Select(item => item.LudzieTypy!)
            .AsNoTracking()
            .FirstOrDefaultAsync();

        if (group == null)
        {
            throw new NotFoundException("Cannot find group for session");
        }

        return new GroupAgendaNumerationDTO
        {
            GroupId = group.Id,
            IsNumbering = group.NumeracjaPosiedzen,
            FirstLevel = group.Numeracja1,
            SecondLevel = group.Numeracja2,
            ThirdLevel = group.Numeracja3
        };
    }

    public async Task<GroupItemDTO> AddGroup(GroupItemDTO groupItemDTO, UserDTO currentUser)
    {
        try
        {
            // Kid comes from the user, not the DTO, and a new group starts active and visible.
            var group = new LudzieTypy
            {
                Kid = currentUser.Kid,
                Aktywny = true,
                Widoczny = true
            };
            ApplyGroup(group, groupItemDTO);

            // The DTO is built from the entity that AddAsync returns, so it carries the stored
            // row's Id.
            return (await _ralreRoRepository.LudzieTypies.AddAsync(group)).ToGroupDTO();
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, nameof(AddGroup));
            // A bare throw keeps the original exception and stack trace after logging.
            throw;
        }
    }

    public async Task<GroupItemDTO> UpdateGroup(int groupId, GroupItemDTO groupItemDTO, UserDTO currentUser)
    {
        try
        {
            var group = await GetCadenceGroup(groupId, currentUser);
            // ApplyGroup overwrites all six fields from the DTO, nulls included; Kid, Aktywny and
            // Widoczny keep their stored values.
            ApplyGroup(group, groupItemDTO);

            return (await _ralreRoRepository.LudzieTypies.UpdateAsync(group)).ToGroupDTO();
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, nameof(UpdateGroup));
            throw;
        }
    }

    /// <summary>
    /// Saves the image (base64, optionally as a data URL) as MediaPath/users/{Lid}.jpg.
    /// </summary>
    public async Task<bool> UpdateUserAvatar(ImageDTO base64, UserDTO currentUser)
    {
        // Missing image or missing Lid yields false, not an exception.
        if (string.IsNullOrEmpty(base64.Image) || currentUser.Lid == null)
        {
            return false;
        }

        // A data URL prefix is cut at the first comma: for "data:image/png;base64,abcd" only
        // "abcd" is decoded, and a plain base64 string is used whole.
        var data = base64.Image.Contains(',') ? base64.Image[(base64.Image.IndexOf(',') + 1)..] : base64.Image;
        // Without a MediaPath setting, the path becomes the relative folder "users".
        var directory = Path.Combine(_configuration["MediaPath"] ?? string.Empty, "users");
        Directory.CreateDirectory(directory);
        // The name is always {Lid}.jpg, whatever the image format, and an earlier file for the
        // same Lid is overwritten. Invalid base64 makes Convert.FromBase64String throw before any
        // file is written.
        await File.WriteAllBytesAsync(Path.Combine(directory, $"{currentUser.Lid}.jpg"), Convert.FromBase64String(data));
        return true;
    }

    public async Task<bool> ResolutionBeginByYear(UserDTO currentUser)
    {
        // The setting counts as on whenever at least one row exists for the cadence.
        return await _ralreRoRepository.UchwalyNumOdNowaRocznieRepository.AnyAsync(item => item.Kid == currentUser.Kid);
    }

    public async Task SetResolutionBeginByYear(bool set, UserDTO currentUser)
    {
        var rows = await _ralreRoRepository.UchwalyNumOdNowaRocznieRepository.Where(item => item.Kid == currentUser.Kid).ToListAsync();
        // A row is added only when none exists, and clearing deletes every row, so repeating
        // either call changes nothing.
        if (set && !rows.Any())
        {
            await _ralreRoRepository.UchwalyNumOdNowaRocznieRepository.AddAsync(new UchwalyNumerujOdNowaRocznie { Kid = currentUser.Kid!.Value });
        }
        else if (!set && rows.Any())
        {
            await _ralreRoRepository.UchwalyNumOdNowaRocznieRepository.DeleteRangeAsync(rows);
        }
    }

    public async Task DeleteGroup(int groupId, UserDTO currentUser)
    {
        var group = await GetCadenceGroup(groupId, currentUser);
        // Soft delete: the row and its session links stay, and only Aktywny changes.
        group.Aktywny = false;
        await _ralreRoRepository.LudzieTypies.UpdateAsync(group);
    }

    public async Task<IEnumerable<GroupItemDTO>> GetGroupsBySession(int sessionId, UserDTO currentUser)
    {
        // Only the session link must be active here. Unlike GetGroups, the group itself is not
        // filtered on Aktywny.
        return (await _ralreRoRepository.SesjeGrupies
                .Where(item => item.Sid == sessionId && item.Aktywny == true && item.LudzieTypy != null && item.LudzieTypy.Kid == currentUser.Kid)
                .Select(item => item.LudzieTypy!)
                .AsNoTracking()
                .ToListAsync())
            .Select(group => group.ToGroupDTO())
            .ToList();
    }

    public async Task<List<GroupItemDTO>> GetResponsibleGroupsByAgenda(int pointId, int cadenceId, int lid)
    {
        // groupIds stays an IQueryable, so GetCadenceGroups sends it to the database as part of a
        // single query.
        var groupIds = _ralreRoRepository.PunktyOdpowiedzialnis.Where(item => item.Pid == pointId).Select(item => item.Gid);
        return await GetCadenceGroups(groupIds, cadenceId);
    }

    public async Task<List<GroupItemDTO>> GetOpinionGroupsByAgenda(int pointId, int cadenceId, int lid)
    {
        // The Lid column of the opinion rows supplies the group ids.
        var groupIds = _ralreRoRepository.PunktyOpiniujas.Where(item => item.Pid == pointId).Select(item => item.Lid);
        return await GetCadenceGroups(groupIds, cadenceId);
    }

    public async Task<IEnumerable<AvailableGroupsDTO>> GetGroupsWithUser(UserDTO currentUser)
    {
        // Include and ThenInclude load the members and their persons in the same query as the
        // groups.
        var groups = await _ralreRoRepository.LudzieTypies
            .Where(group => group.Kid == currentUser.Kid && group.Aktywny == true)
            .Include(group => group.LudzieWTypaches)
            .ThenInclude(member => member.Person)
            .OrderBy(group => group.Nazwa)
            .AsNoTracking()
            .ToListAsync();

        return groups.Select(group =>
        {
            // Members without a person, or whose person has Aktywny false, are left out.
            // WithPeople is true only if at least one person remains.
            var people = group.LudzieWTypaches
                .Where(member => member.Person != null && member.Person.Aktywny != false)
                .Select(member => new AvailablePersonDTO
                {
                    Id = member.Person!.Id,
                    Name = member.Person.Imie ?? string.Empty,
                    Surname = member.Person.Nazwisko ?? string.Empty
                })
                .ToList();

            return new AvailableGroupsDTO
            {
                Id = group.Id,
                Name = group.Nazwa ?? string.Empty,
                IsSessions = group.Posiedzenia,
                Type = group.Typ,
                WithPeople = people.Any(),
                AvailablePeople = people
            };
        }).ToList();
    }

    private async Task<List<GroupItemDTO>> GetCadenceGroups(IQueryable<int> groupIds, int cadenceId)
    {
        // The cadence comes from the cadenceId argument, not from a user.
        return (await _ralreRoRepository.LudzieTypies
                .Where(group => groupIds.Contains(group.Id) && group.Kid == cadenceId)
                .AsNoTracking()
                .ToListAsync())
            .Select(group => group.ToGroupDTO())
            .ToList();
    }

    private async Task<LudzieTypy> GetCadenceGroup(int groupId, UserDTO currentUser)
    {
        // Loaded without AsNoTracking, unlike the read queries, and the same instance is passed on
        // to UpdateAsync.
        var group = await _ralreRoRepository.LudzieTypies.FirstOrDefaultAsync(group => group.Id == groupId && group.Kid == currentUser.Kid && group.Aktywny == true);
        return group ?? throw new NotFoundException("Cannot find group with given data");
    }

    private static void ApplyGroup(LudzieTypy group, GroupItemDTO request)
    {
        // Maps the request's snake_case fields onto the entity columns one to one.
        group.Nazwa = request.name;
        group.Typ = request.type;
        group.Kolor = request.color;
        group.Posiedzenia = request.has_sessions;
        group.NazwaPosiedzenia = request.session_default_name;
        group.MiejscePosiedzenia = request.session_default_place;
    }
}
