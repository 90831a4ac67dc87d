/*
 * Converts between a user entity's separate boolean permission flags and a flat list of
 * PermissionsToUpdateDTO entries, each keyed by a fixed numeric Id and carrying a Polish display
 * label. Each getter reads one flag into a DTO. Called with null, a getter yields a template with
 * UserId 0 and Value false, which is how the catalogue and the Is* lookups obtain Ids without
 * restating them. GetAllPermissionsForUser produces the list to display or edit, and
 * PrepareUserPermissions writes an edited list back onto the same entity.
 */
using ralrero.data.DTOs.GroupDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.common.Services.Interfaces;
using ralrero.data.Services.Interfaces;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;

namespace ralrero.data.Services;

/// <summary>
/// Holds no per-call state; apart from the logger, its dependencies go to BaseService.
/// </summary>
public sealed class PermissionsService : BaseService, IPermissionsService
{
    private readonly ILogger<PermissionsService> _logger;

    /// <summary>
    /// The repository, configuration and timing measure are handed to BaseService unchanged; only
    /// the logger is kept here.
    /// </summary>
    public PermissionsService(
        IeSesjaRepository ralreRoRepository,
        IConfiguration configuration,
        IExecutionTimeMeasure measure,
        ILogger<PermissionsService> logger)
        : base(ralreRoRepository, configuration, measure)
    {
        _logger = logger;
    }

    /// <summary>
    /// Id 0 identifies this entry in both directions: building the list here and reading it back in
    /// IsActiveAccountPermission. Changing an Id in any getter changes both sides together, because
    /// the Is* helpers read the Id from the getter itself.
    /// </summary>
    public PermissionsToUpdateDTO GetActiveAccountPermission(Uzytkownicy user)
    => new PermissionsToUpdateDTO { UserId = user?.Id ?? 0, Id = 0, Value = user != null ? user.Aktywny : false, Name = "Konto aktywne" };

    /// <summary>
    /// Id 1 is built by this getter, but it is placed last in both list builders; the OrderBy there
    /// moves it into second position.
    /// </summary>
    public PermissionsToUpdateDTO GetAdministrativePermission(Uzytkownicy user)
    => new PermissionsToUpdateDTO { UserId = user?.Id ?? 0, Id = 1, Value = user?.Zarzadzanie ?? false, Name = "Uprawnienia administracyjne" };

    /// <summary>
    /// Every entry is built from a null user, so the result is a catalogue of thirteen entries with
    /// Ids 0 through 12, UserId 0 and Value false. OrderBy returns a lazy sequence, so the list is
    /// rebuilt and sorted again each time the result is enumerated.
    /// </summary>
    public IEnumerable<PermissionsToUpdateDTO> GetAllPermissions()
    => new List<PermissionsToUpdateDTO>
    {
        GetActiveAccountPermission(null),
        GetGrantPermissionPermission(null),
        GetContactViewerPermission(null),
        GetContactManagePermission(null),
        GetAttachmentsExportPermission(null),
        GetAttachmentsImportPermission(null),
        GetDiscussAccessPermission(null),
        GetDiscussManagePermission(null),
        GetInformantManagePermission(null),
        GetInterpellationSendPermission(null),
        GetInterpellationManagePermission(null),
        GetSMSAuthorizePermission(null),
        GetAdministrativePermission(null)
    }
    .OrderBy(permission => permission.Id);

    /// <summary>
    /// Has the same shape as GetAllPermissions, but each Value reflects the user's flag. Example: a
    /// user with Id 42, Eksport true and every other flag false gives thirteen entries with UserId
    /// 42, in which only the Id 5 entry has Value true. A null user gives the same result as the
    /// catalogue.
    /// </summary>
    public IEnumerable<PermissionsToUpdateDTO> GetAllPermissionsForUser(Uzytkownicy user)
    => new List<PermissionsToUpdateDTO>
    {
        GetActiveAccountPermission(user),
        GetGrantPermissionPermission(user),
        GetContactViewerPermission(user),
        GetContactManagePermission(user),
        GetAttachmentsExportPermission(user),
        GetAttachmentsImportPermission(user),
        GetDiscussAccessPermission(user),
        GetDiscussManagePermission(user),
        GetInformantManagePermission(user),
        GetInterpellationSendPermission(user),
        GetInterpellationManagePermission(user),
        GetSMSAuthorizePermission(user),
        GetAdministrativePermission(user)
    }
    .OrderBy(permission => permission.Id);

    /// <summary>
    /// The Ids do not follow the order in which the getters appear in the file (5 here, 4 and 3
    /// below), so position in the file says nothing about sort order.
    /// </summary>
    public PermissionsToUpdateDTO GetAttachmentsExportPermission(Uzytkownicy user)
    => new PermissionsToUpdateDTO { UserId = user?.Id ?? 0, Id = 5, Value = user?.Eksport ?? false, Name = "Eksportowanie załączników" };

    public PermissionsToUpdateDTO GetAttachmentsImportPermission(Uzytkownicy user)
    => new PermissionsToUpdateDTO { UserId = user?.Id ?? 0, Id = 6, Value = user != null ? user.Import : false, Name = "Importowanie załączników" };

    public PermissionsToUpdateDTO GetContactManagePermission(Uzytkownicy user)
    => new PermissionsToUpdateDTO { UserId = user?.Id ?? 0, Id = 4, Value = user?.ZarzadzanieKontaktami ?? false, Name = "Zarządzanie kontaktami" };

    public PermissionsToUpdateDTO GetContactViewerPermission(Uzytkownicy user)
    => new PermissionsToUpdateDTO { UserId = user?.Id ?? 0, Id = 3, Value = user?.Komunikator ?? false, Name = "Podgląd kontaktów" };

    public PermissionsToUpdateDTO GetDiscussAccessPermission(Uzytkownicy user)
    => new PermissionsToUpdateDTO { UserId = user?.Id ?? 0, Id = 7, Value = user != null ? user.Dyskusja : false, Name = "Dostęp do modułu dyskusja" };

    public PermissionsToUpdateDTO GetDiscussManagePermission(Uzytkownicy user)
    => new PermissionsToUpdateDTO { UserId = user?.Id ?? 0, Id = 8, Value = user?.Advocem ?? false, Name = "Zarządzanie dyskusją" };

    public PermissionsToUpdateDTO GetGrantPermissionPermission(Uzytkownicy user)
    => new PermissionsToUpdateDTO { UserId = user?.Id ?? 0, Id = 2, Value = user?.Uprawnienia ?? false, Name = "Nadawanie uprawnień użytkownikom" };

    public PermissionsToUpdateDTO GetInformantManagePermission(Uzytkownicy user)
    => new PermissionsToUpdateDTO { UserId = user?.Id ?? 0, Id = 9, Value = user?.Informator ?? false, Name = "Zarządzanie informatorem" };

    public PermissionsToUpdateDTO GetInterpellationManagePermission(Uzytkownicy user)
    => new PermissionsToUpdateDTO { UserId = user?.Id ?? 0, Id = 11, Value = user?.ZarzadzanieInterpelacjami ?? false, Name = "Zarządzanie interpelacjami" };

    public PermissionsToUpdateDTO GetInterpellationSendPermission(Uzytkownicy user)
    => new PermissionsToUpdateDTO { UserId = user?.Id ?? 0, Id = 10, Value = user != null ? user.WysylanieInterpelacji : false, Name = "Wysyłanie interpelacji" };

    public PermissionsToUpdateDTO GetSMSAuthorizePermission(Uzytkownicy user)
    => new PermissionsToUpdateDTO { UserId = user?.Id ?? 0, Id = 12, Value = user?.AutoryzacjaSms ?? false, Name = "Aktywna funkcja autoryzacji SMS" };

    /// <summary>
    /// Ids 13 and 14 are defined by this getter and the next one, but GetAllPermissionsForUser,
    /// GetAllPermissions and PrepareUserPermissions do not include them, so the Sesje and
    /// ZarzadzanieGlosowaniem flags are neither listed nor written back by those methods.
    /// </summary>
    public PermissionsToUpdateDTO GetMeetingPermission(Uzytkownicy user)
    => new PermissionsToUpdateDTO { UserId = user?.Id ?? 0, Id = 13, Value = user?.Sesje ?? false, Name = "Sesje" };

    public PermissionsToUpdateDTO GetVotingMenagePermission(Uzytkownicy user)
    => new PermissionsToUpdateDTO { UserId = user?.Id ?? 0, Id = 14, Value = user?.ZarzadzanieGlosowaniem ?? false, Name = "Zarządzanie głosowaniem" };

    /// <summary>
    /// Mutates the passed entity and returns that same instance. It does not copy it. A null user
    /// throws on the first assignment, and a null permissions sequence throws inside Any.
    /// </summary>
    public Uzytkownicy PrepareUserPermissions(Uzytkownicy user, IEnumerable<PermissionsToUpdateDTO> permissions)
    {
        // Each flag is overwritten, never merged: a flag becomes true only if some entry with its
        // Id has Value true. An absent Id, or a Value of null or false, clears the flag. A partial
        // list therefore revokes every permission it omits. UserId and Name in the entries are
        // ignored.
        user.Aktywny = IsActiveAccountPermission(permissions);
        user.Zarzadzanie = IsAdministrativePermission(permissions);
        user.Uprawnienia = IsGrantPermissionPermission(permissions);
        user.Komunikator = IsContactViewerPermission(permissions);
        user.ZarzadzanieKontaktami = IsContactManagePermission(permissions);
        user.Eksport = IsAttachmentsExportPermission(permissions);
        user.Import = IsAttachmentsImportPermission(permissions);
        user.Dyskusja = IsDiscussAccessPermission(permissions);
        user.Advocem = IsDiscussManagePermission(permissions);
        user.Informator = IsInformantManagePermission(permissions);
        user.WysylanieInterpelacji = IsInterpellationSendPermission(permissions);
        user.ZarzadzanieInterpelacjami = IsInterpellationManagePermission(permissions);
        // The sequence is enumerated once per flag, thirteen times in all. A lazily computed
        // sequence is therefore re-evaluated for each flag, so it should be materialized first if
        // that evaluation is costly.
        user.AutoryzacjaSms = IsSMSAuthorizePermission(permissions);

        // The return value is the same object the caller passed in, now updated, ready for the
        // caller to persist.
        return user;
    }
    /// <summary>
    /// Matches by Id only, taking the Id from the null-user template. With duplicate Ids any true
    /// entry wins: {Id 0, false} followed by {Id 0, true} gives true.
    /// </summary>
    private bool IsActiveAccountPermission(IEnumerable<PermissionsToUpdateDTO> permissions)
    => permissions.Any(perm => perm.Id == GetActiveAccountPermission(null).Id && (perm.Value ?? false));

    private bool IsAdministrativePermission(IEnumerable<PermissionsToUpdateDTO> permissions)
    => permissions.Any(perm => perm.Id == GetAdministrativePermission(null).Id && (perm.Value ?? false));

    private bool IsGrantPermissionPermission(IEnumerable<PermissionsToUpdateDTO> permissions)
    => permissions.Any(perm => perm.Id == GetGrantPermissionPermission(null).Id && (perm.Value ?? false));

    private bool IsContactViewerPermission(IEnumerable<PermissionsToUpdateDTO> permissions)
    => permissions.Any(perm => perm.Id == GetContactViewerPermission(null).Id && (perm.Value ?? false));

    private bool IsContactManagePermission(IEnumerable<PermissionsToUpdateDTO> permissions)
    => permissions.Any(perm => perm.Id == GetContactManagePermission(null).Id && (perm.Value ?? false));

    private bool IsAttachmentsExportPermission(IEnumerable<PermissionsToUpdateDTO> permissions)
    => permissions.Any(perm => perm.Id == GetAttachmentsExportPermission(null).Id && (perm.Value ?? false));

    private bool IsAttachmentsImportPermission(IEnumerable<PermissionsToUpdateDTO> permissions)
    => permissions.Any(perm => perm.Id == GetAttachmentsImportPermission(null).Id && (perm.Value ?? false));

    private bool IsDiscussAccessPermission(IEnumerable<PermissionsToUpdateDTO> permissions)
    => permissions.Any(perm => perm.Id == GetDiscussAccessPermission(null).Id && (perm.Value ?? false));

    private bool IsDiscussManagePermission(IEnumerable<PermissionsToUpdateDTO> permissions)
    => permissions.Any(perm => perm.Id == GetDiscussManagePermission(null).Id && (perm.Value ?? false));

    private bool IsInformantManagePermission(IEnumerable<PermissionsToUpdateDTO> permissions)
    => permissions.Any(perm => perm.Id == GetInformantManagePermission(null).Id && (perm.Value ?? false));

    private bool IsInterpellationSendPermission(IEnumerable<PermissionsToUpdateDTO> permissions)
    => permissions.Any(perm => perm.Id == GetInterpellationSendPermission(null).Id && (perm.Value ?? false));

    private bool IsInterpellationManagePermission(IEnumerable<PermissionsToUpdateDTO> permissions)
    => permissions.Any(perm => perm.Id == GetInterpellationManagePermission(null).Id && (perm.Value ?? false));

    private bool IsSMSAuthorizePermission(IEnumerable<PermissionsToUpdateDTO> permissions)
    => permissions.Any(perm => perm.Id == GetSMSAuthorizePermission(null).Id && (perm.Value ?? false));

    /// <summary>
    /// Follows the same Id-and-Value test as the helpers above, using Id 13 from
    /// GetMeetingPermission.
    /// </summary>
    private bool IsMeetingPermission(IEnumerable<PermissionsToUpdateDTO> permissions)
    => permissions.Any(perm => perm.Id == GetMeetingPermission(null).Id && (perm.Value ?? false));

    private bool IsVotingMenagePermission(IEnumerable<PermissionsToUpdateDTO> permissions)
    => permissions.Any(perm => perm.Id == GetVotingMenagePermission(null).Id && (perm.Value ?? false));
}
