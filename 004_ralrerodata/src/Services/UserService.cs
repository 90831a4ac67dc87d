/*
 * Manages people records (Ludzie), the login accounts tied to them (Uzytkownicy), their group
 * links, permissions, personal and public data, and self-service account flows, all through the
 * repository inherited from BaseService. Most write methods open a TransactionScope with async
 * flow enabled, call Complete only after every step succeeds, and log and rethrow on failure, so a
 * failing step discards the earlier writes of that call. Email confirmation and password recovery
 * run on task rows in UzytkownicyZadanium that move between the NEW, NOTIFICATION_SENT, CANCELLED,
 * EXPIRED and COMPLETED status codes. Outgoing mail is queued as EmailTemp rows, not sent here.
 * New passwords and PINs are written to account fields and then the aktualizuj_hasla_uzytkownikow
 * stored procedure is run.
 */
using System.Linq.Expressions;
using System.Text.RegularExpressions;
using System.Transactions;
using FluentValidation;
using FluentValidation.Results;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;
using MWC.ReCaptcha.Client.Interfaces;
using ralrero.common.Exceptions;
using ralrero.data.DTOs;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.GroupDTO;
using ralrero.data.DTOs.IntegrationDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.DTOs.ToolsDTO;
using ralrero.data.DTOs.UserDTO;
using ralrero.data.Helpers;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using sesja.common.Helpers.Interface;
using System.ComponentModel.DataAnnotations;
using ralrero.common.Helpers.Interface;
using ralrero.common.Helpers;
using ralrero.data.Repositories;
using ralrero.common.Services.Interfaces;
using System.Text;
using ValidationException = FluentValidation.ValidationException;
using ValidationResult = FluentValidation.Results.ValidationResult;

namespace ralrero.data.Services;

public sealed partial class UserService : BaseService, IUserService
{
    private readonly ILogger<UserService> _logger;
    private readonly IPermissionsService _permissions;
    private readonly IFileHelper _fileHelper;
    /// <summary>
    /// Used only by AddUserLoginData, to check that one more counted account still fits the
    /// client's licences.
    /// </summary>
    private readonly ILicensesService _licenses;
    private readonly IAuthService _auth;
    private readonly IUriBuilderHelper _uriBuilder;
    /// <summary>
    /// Used by UserForgotPassword and ResetUserPassword; both check the token against the host
    /// returned by _uriBuilder.GetHost() before touching any data.
    /// </summary>
    private readonly IReCaptchaClient _reCaptchaClient;
    /// <summary>
    /// Used only by UpdateUserPersonalInfo; its result is extended there with the email-uniqueness
    /// failure before being thrown.
    /// </summary>
    private readonly IValidator<UserPersonalDataDTO> _userPersonalDataValidator;

    /// <summary>
    /// repository, configuration and measure go to BaseService, which exposes the repository as
    /// _ralreRoRepository; every data access in this class goes through that field.
    /// </summary>
    public UserService(
        ILogger<UserService> logger,
        IeSesjaRepository ralreRoRepository,
        IAuthService auth,
        ILicensesService licenses,
        IConfiguration configuration,
        IPermissionsService permissions,
        IExecutionTimeMeasure measure,
        IFileHelper fileHelper,
        IUriBuilderHelper uriBuilder,
        IReCaptchaClient reCaptchaClient,
        IValidator<UserPersonalDataDTO> userPersonalDataValidator
        ) : base(ralreRoRepository, configuration, measure)
    {
        _logger = logger;
        _auth = auth;
        _permissions = permissions;
        _fileHelper = fileHelper;
        _licenses = licenses;
        _uriBuilder = uriBuilder;
        _reCaptchaClient = reCaptchaClient;
        _userPersonalDataValidator = userPersonalDataValidator;
    }

    public async Task CreateContact(PeopleFormDTO request)
    {
        // TransactionScopeAsyncFlowOption.Enabled lets the ambient transaction follow the awaits
        // below, so the person insert and the group-link inserts belong to one transaction.
        using (TransactionScope scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
        {
            try
            {
                Ludzie user = request.ToPerson();
                // The entity returned by AddAsync is kept because AssingUserToGroup reads its Id
                // for every link row.
                user = await _ralreRoRepository.Ludzies.AddAsync(user);
                await AssingUserToGroup(user, request.group_ids);

                scope.Complete();
            }
            catch (Exception e)
            {
                _logger.LogError(e, "CreateContact");
                // Disposing without Complete ends the scope uncommitted; the rethrow then lets the
                // caller see the original exception.
                scope.Dispose();

                throw;
            }
        }
    }

    private async Task AssingUserToGroup(Ludzie user, IEnumerable<int> groupsId)
    {
        // Builds one LudzieWTypach per element of groupsId, pairing the group id (Tid) with the
        // person id (Lid). Duplicate ids are passed on as given, and an empty sequence produces an
        // empty range.
        IEnumerable<LudzieWTypach> ludzieWTypaches = groupsId.Select(group => new LudzieWTypach() { Tid = group, Lid = user.Id });
        await _ralreRoRepository.LudzieWTypaches.AddRangeAsync(ludzieWTypaches, true);
    }

    public async Task DeleteContact(int userId)
    {
        using (TransactionScope scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
        {
            try
            {
                // The contact is deleted softly: it must exist and be active, otherwise
                // NotFoundException.
                if (!await _ralreRoRepository.Ludzies.AnyAsync(user => user.Id == userId && user.Aktywny == true))
                {
                    throw new NotFoundException();
                }

                // Any Uzytkownicy row pointing at this person, active or not, blocks the delete,
                // so a person with a login account can never be deactivated here.
                if (await _ralreRoRepository.Uzytkownicies.AnyAsync(user => user.Lid == userId))
                {
                    throw new Exception("Cannot remove people from Ludzie, when exist relation to Uzytkownicies");
                }

                Ludzie people = await _ralreRoRepository.Ludzies.SingleAsync(user => user.Id == userId && user.Aktywny == true);
                // Setting Aktywny to false keeps the row; the other lookups in this class that
                // filter on Aktywny == true no longer find it.
                people.Aktywny = false;

                await _ralreRoRepository.Ludzies.UpdateAsync(people);

                scope.Complete();
            }
            catch(Exception e)
            {
                _logger.LogError(e, "DeleteContact");
                scope.Dispose();

                throw;
            }
        }
    }

    /// <summary>
    /// userId selects the person; lid is passed only to LudzieTypie.ByUser together with the person
    /// id to choose which groups are returned.
    /// </summary>
    public async Task<PeopleDTO> GetUserById(int userId, int lid)
    {
        if (!await _ralreRoRepository.Ludzies.AnyAsync(user => user.Id == userId && user.Aktywny == true))
        {
            throw new NotFoundException();
        }

        Ludzie user = await _ralreRoRepository.Ludzies.SingleAsync(user => user.Id == userId && user.Aktywny == true);

        // The first argument tells the DTO whether any login account exists for this person. The
        // second is the value from GetRandomVersionImageForUrlRefresh, which GetUseeToEdit appends
        // after the avatar's .jpg name.
        PeopleDTO? peopleDTO = user.ToPeopleDTO(
            await _ralreRoRepository.Uzytkownicies.AnyAsync(x => x.Lid == user.Id),
            _fileHelper.GetRandomVersionImageForUrlRefresh()
            );

        peopleDTO.groups = (await _ralreRoRepository.LudzieTypies.ByUser(user.Id, lid)).Select(group => group.ToGroupDTO()).ToList();

        return peopleDTO;
    }

    /// <summary>
    /// Looks the person up by point.Uid without checking Aktywny. An unknown id gives an empty DTO
    /// with default fields instead of an exception, so agenda rendering keeps going.
    /// </summary>
    public async Task<UserBasicDataDTO> GetUserDataForAgenda(Punkty point)
    {
        Ludzie? user = await _ralreRoRepository.Ludzies.FirstOrDefaultAsync(user => user.Id == point.Uid);
        
        if(user == null)
        {
            return new UserBasicDataDTO
            {
            };
        }

        return new UserBasicDataDTO
        {
            Id = user.Id,
            first_name = user.Imie,
            last_name = user.Nazwisko,
            email = user.Email,
        };
    }

    public async Task UpdateContact(int contactId, PeopleFormDTO request, UserDTO currentUser)
    {
        using (TransactionScope scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
        {
            try
            {
                // The contact must exist and be active before request.ToPerson copies the form
                // onto the loaded entity.
                if (!await _ralreRoRepository.Ludzies.AnyAsync(user => user.Id == contactId && user.Aktywny == true))
                {
                    throw new NotFoundException();
                }

                Ludzie user = await _ralreRoRepository.Ludzies.SingleAsync(user => user.Id == contactId && user.Aktywny == true);

                user = request.ToPerson(user);

                user = await _ralreRoRepository.Ludzies.UpdateAsync(user);

                // Only an active login account linked to this person is kept in step. Its first
                // and last name are always overwritten from the form.
                if (await _ralreRoRepository.Uzytkownicies.AnyAsync(user => user.Lid == contactId && user.Aktywny == true))
                {
                    Uzytkownicy serviceUser = await _ralreRoRepository.Uzytkownicies.SingleAsync(user => user.Lid == contactId && user.Aktywny == true);

                    serviceUser.Imie = request.first_name;
                    serviceUser.Nazwisko = request.last_name;
                    // An empty email in the form leaves the account's email unchanged. A non-empty
                    // one must pass CheckUserEmail in the current user's cadence (Kid, which must
                    // have a value), otherwise the whole update is rolled back with a
                    // DataAnnotations ValidationException.
                    if (!string.IsNullOrEmpty(request.email))
                    {
                        if (await CheckUserEmail(contactId, request.email, currentUser.Kid.Value))
                        {
                            serviceUser.Email = request.email;
                        } else
                        {
                            throw new System.ComponentModel.DataAnnotations.ValidationException();
                        }
                    }

                    await _ralreRoRepository.Uzytkownicies.UpdateAsync(serviceUser);
                    serviceUser = null;
                }

                // group_ids must not be null. An empty list keeps the current group links, and a
                // non-empty list replaces all of them through UpdateUserGroup.
                if (request.group_ids.Any())
                {
                    await UpdateUserGroup(user, request.group_ids);
                }
                user = null;
                scope.Complete();
            }
            catch (Exception e)
            {
                _logger.LogError(e, "UpdateContact");
                scope.Dispose();

                throw;
            }
        }
    }

    private async Task UpdateUserGroup(Ludzie user, IEnumerable<int> grupsId)
    {
        // Deletes every existing link of the person before adding the new ones. Example: links
        // {1,2} and request {2,3} give exactly {2,3}, not {1,2,3}.
        IEnumerable<LudzieWTypach> userGroups = _ralreRoRepository.LudzieWTypaches.Where(userGroup => userGroup.Lid == user.Id);
        await _ralreRoRepository.LudzieWTypaches.DeleteRangeAsync(userGroups);

        await AssingUserToGroup(user, grupsId);
    }

    /// <summary>
    /// Builds the edit form for the person userId as seen from currentUser's client (Rid) and
    /// cadence (Kid). Id = 0 in the result marks "no account yet", which AddOrEditUserLoginData
    /// treats as a request to find or create one.
    /// </summary>
    public async Task<ComplexUserTOUpdate> GetUseeToEdit(int userId, UserDTO currentUser)
    {
        ComplexUserTOUpdate? response = new ComplexUserTOUpdate();
        response.User = new UserToEditDTO();

        // Without an active account in the current client and cadence, the form is filled from the
        // person record. SingleAsync throws if that person is missing or inactive.
        if (!(
            await _ralreRoRepository.Uzytkownicies.AnyAsync(user => user.Rid == currentUser.Rid
                && user.Kid == currentUser.Kid
                && user.Lid == userId
                && user.Aktywny == true)
            ))
        {
            Ludzie person = await _ralreRoRepository.Ludzies.SingleAsync(person => person.Id == userId && person.Aktywny == true);

            // With no account to read from, every known permission is offered.
            response.Permission = _permissions.GetAllPermissions().ToList();
            response.User.FirstName = person.Imie;
            response.User.LastName = person.Nazwisko;
            response.User.Lid = person.Id;
            response.User.Id = 0;
        }
        else
        {
            Uzytkownicy user = await _ralreRoRepository.Uzytkownicies.SingleAsync(user => user.Rid == currentUser.Rid
                && user.Kid == currentUser.Kid
                && user.Lid == userId
                && user.Aktywny == true);

            // Avatar URL is the person id plus the cache-busting suffix from
            // GetRandomVersionImageForUrlRefresh, appended after the .jpg name.
            response.User.Avatar = $"https://ssl.ralrero.example/users/{user.Lid}.jpg{_fileHelper.GetRandomVersionImageForUrlRefresh()}";
            response.User.Id = user.Id;
            response.User.FirstName = user.Imie;
            response.User.LastLoginDate = user.OstatnieLogowanie;
            response.User.LastName = user.Nazwisko;
            response.User.Login = user.Login;
            response.User.VisitsCount = user.Wizyty;
            response.User.Lid = user.Lid;

            response.Permission = _permissions.GetAllPermissionsForUser(user).ToList();

            // Per-group permissions are loaded only for accounts with Zarzadzanie set; for others
            // GroupsPermission stays unset.
            if (user.Zarzadzanie)
            {
                response.GroupsPermission = await GetUserGroupsPermissionData(currentUser, userId);
            }
        }

        return response;
    }

    /// <summary>
    /// userId here is an account Id, not a person id, because UpdateUserPermissions matches it
    /// against Uzytkownicy.Id.
    /// </summary>
    public async Task AddOrEditUserPermission(int userId, List<PermissionsToUpdateDTO> request, UserDTO currentUser)
    {
        using (TransactionScope scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
        {
            try
            {
                await UpdateUserPermissions(userId, request, currentUser);

                scope.Complete();
            }
            catch (Exception e)
            {
                _logger.LogError(e, "AddOrEditUserPermission");
                scope.Dispose();

                throw;
            }
        }
    }

    public async Task<int> AddOrEditUserLoginData(int userId, UserToEditDTO user, UserDTO currentUser)
    {
        using (TransactionScope scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
        {
            try
            {
                int _newUserId = 0;
                bool forceEnabledUser = false;
                // A missing or zero Id makes the method look for any earlier account of the same
                // person (by Lid, whatever its client, cadence or Aktywny). If one is found, it is
                // updated and forced active instead of creating a second account. Example: person
                // 42 with an inactive account 7 and request Id 0 gives Id 7, the update path, and
                // Aktywny true.
                if (user.Id == null || user.Id == 0)
                {
                    user.Id = (await _ralreRoRepository.Uzytkownicies.FirstOrDefaultAsync(u => u.Lid == user.Lid))?.Id ?? 0;
                    forceEnabledUser = true;
                }

                // Id is still 0 only when the person never had an account; that case goes to
                // AddUserLoginData, which applies licence and email checks.
                if (user.Id > 0)
                {
                    _newUserId = await UpdateUserLoginData(userId, user, currentUser, forceEnabledUser);
                } else
                {
                    _newUserId = await AddUserLoginData(userId, user, currentUser);
                }

                scope.Complete();

                return _newUserId;
            }
            catch (Exception e)
            {
                _logger.LogError(e, "AddOrEditUserLoginData");
                scope.Dispose();

                throw;
            }
        }
    }

    public async Task AddOrEditUserGroupsPermission(int userId, List<PermissionsToUpdateDTO> groupsPermissions, UserDTO currentUser)
    {
        using (TransactionScope scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
        {
            try
            {
                // userId is a person id: there must be an active account with Lid == userId in the
                // current client and cadence.
                if (!(
                    await _ralreRoRepository.Uzytkownicies.AnyAsync(user => user.Rid == currentUser.Rid
                        && user.Kid == currentUser.Kid
                        && user.Lid == userId
                        && user.Aktywny == true)
                    ))
                {
                    throw new NotFoundException();
                }

                // A GrupyBlokadum row means blocked: Lid holds the group id and Uid holds userId.
                // Value true (allowed) deletes an existing row, and Value false adds one if
                // missing. Requests that match the current state change nothing. Value must not be
                // null.
                foreach (PermissionsToUpdateDTO item in groupsPermissions)
                {
                    GrupyBlokadum? _permission = _ralreRoRepository.GrupyBlokada
                        .Where(x => x.Lid == item.Id && x.Uid == userId)
                        .FirstOrDefault();

                    if (_permission == null)
                    {
                        if (!item.Value.Value)
                        {
                            GrupyBlokadum _newPermission = new GrupyBlokadum()
                            {
                                Lid = item.Id,
                                Uid = userId
                            };

                            await _ralreRoRepository.GrupyBlokada.AddAsync(_newPermission);
                        }
                    }

                    if (_permission != null)
                    {
                        if (item.Value.Value)
                        {
                            await _ralreRoRepository.GrupyBlokada.DeleteAsync(_permission);
                        }
                    }
                }
                scope.Complete();
            }
            catch (Exception e)
            {
                _logger.LogError(e, "AddOrEditUserGroupsPermission");
                scope.Dispose();

                throw;
            }
        }
    }


    /// <summary>
    /// Lists every active group of the current cadence with a Value flag for person lid; an empty
    /// cadence throws NotFoundException.
    /// </summary>
    private async Task<List<PermissionsToUpdateDTO>> GetUserGroupsPermissionData(UserDTO currentUser, int lid)
    {
        if (!(await _ralreRoRepository.LudzieTypies.AnyAsync(x => x.Kid == currentUser.Kid && x.Aktywny == true)))
        {
            throw new NotFoundException();
        }

        // Ordered by Posiedzenia descending, then by name, so the form shows groups in a fixed
        // order.
        List<LudzieTypy> db = await _ralreRoRepository.LudzieTypies
            .Where(x => x.Kid == currentUser.Kid && x.Aktywny == true)
            .AsNoTracking()
            .OrderByDescending(x => x.Posiedzenia)
            .ThenBy(x => x.Nazwa)
            .ToListAsync();

        List<PermissionsToUpdateDTO> response = new List<PermissionsToUpdateDTO>();
        foreach (LudzieTypy item in db)
        {
            response.Add(new PermissionsToUpdateDTO
            {
                Name = item.Nazwa,
                Id = item.Id,
                UserId = lid,
                Value = _ralreRoRepository.GrupyBlokada
                    .Where(x => x.Lid == item.Id && x.Uid == lid)
                    .FirstOrDefault() == null
            });
        }

        return response;
    }

    private async Task<int> UpdateUserLoginData(int userId, UserToEditDTO request, UserDTO currentUser, bool forceEnabledUser)
    {
        // Every rule adds to one list so the caller gets all failures at once in a single
        // FluentValidation ValidationException. The account check further down is the one that
        // throws immediately.
        List<ValidationFailure> validationfailures = new List<ValidationFailure>();

        // Login must be non-empty, at least 6 characters long and contain no whitespace. Example:
        // "ab cdef" fails on the space even though it has 7 characters.
        if (string.IsNullOrEmpty(request.Login) || request.Login.Length < 6 || request.Login.Any(char.IsWhiteSpace))
        {
            validationfailures.Add(new ValidationFailure()
            {
                AttemptedValue = request.Login,
                ErrorMessage = "Login jest wymagany",
                PropertyName = nameof(UserToEditDTO.Login)
            });
        }

        // A further failure is added when a login of at least 6 characters matches this regex,
        // that is, when it consists only of the letters listed in it.
        if (!string.IsNullOrEmpty(request.Login) && request.Login.Length >= 6 && new Regex("^[ĄĆĘŁŃÓŚŹŻąćęłńóśźż]+$").IsMatch(request.Login))
        {
            validationfailures.Add(new ValidationFailure()
            {
                AttemptedValue = request.Login,
                ErrorMessage = "Login zawiera niedozwolone znaki",
                PropertyName = nameof(UserToEditDTO.Login)
            });
        }

        // The account must belong to the current client and cadence and to the person userId;
        // otherwise NotFoundException is thrown, even if login failures were already collected.
        if (!(await _ralreRoRepository.Uzytkownicies.AnyAsync(user => user.Rid == currentUser.Rid
            && user.Kid == currentUser.Kid
            && user.Id == request.Id
            && user.Lid == userId)))
        {
            throw new NotFoundException();
        }

        // A true result from IsLoginIsAvailable, called with the login and this account's Id, adds
        // a failure.
        if (await _ralreRoRepository.Uzytkownicies.IsLoginIsAvailable(request.Login, request.Id.Value))
        {
            validationfailures.Add(new ValidationFailure()
            {
                AttemptedValue = request.Login,
                ErrorMessage = "Podany login istnieje już w bazie danych",
                PropertyName = nameof(UserToEditDTO.Login)
            });
        }

        // The password is optional on update: an empty one keeps the current password, and a given
        // one must pass _auth.ValidatePassword together with Password2.
        if (!string.IsNullOrEmpty(request.Password) && !_auth.ValidatePassword(request.Password, request.Password2))
        {
            validationfailures.Add(new ValidationFailure()
            {
                ErrorMessage = "Hasło nie spełnia wymagań",
                PropertyName = nameof(UserToEditDTO.Password)
            });
        }

        if (validationfailures.Any())
        {
            throw new ValidationException(validationfailures);
        }

        Uzytkownicy user = await _ralreRoRepository.Uzytkownicies.SingleAsync(user => user.Rid == currentUser.Rid
            && user.Kid == currentUser.Kid
            && user.Id == request.Id
            && user.Lid == userId);

        // A new password goes into HasloNew and Lpass with LpassReset set to now. The stored
        // procedure below runs only in that case.
        if (!string.IsNullOrEmpty(request.Password))
        {
            user.HasloNew = request.Password;
            user.Lpass = request.Password;
            user.LpassReset = DateTime.Now;
        }
        user.Imie = request.FirstName;
        user.Nazwisko = request.LastName;
        user.Login = request.Login;
        // Aktywny is forced true only when AddOrEditUserLoginData came in with no Id and reused an
        // earlier account; otherwise the stored value is kept.
        user.Aktywny = forceEnabledUser ? true : user.Aktywny;

        await _ralreRoRepository.Uzytkownicies.UpdateAsync(user);

        // call stored procedure only when password is set
        if (!string.IsNullOrEmpty(request.Password))
        {
            await _ralreRoRepository.UpdatePassResult.ExecuteStoredProcedure("aktualizuj_hasla_uzytkownikow");
        }

        return user.Id;
    }

    private async Task<int> AddUserLoginData(int userId, UserToEditDTO request, UserDTO currentUser)
    {
        List<ValidationFailure> validationfailures = new List<ValidationFailure>();

        if (string.IsNullOrEmpty(request.Login) || request.Login.Length < 6 || request.Login.Any(char.IsWhiteSpace))
        {
            validationfailures.Add(new ValidationFailure()
            {
                AttemptedValue = request.Login,
                ErrorMessage = "Login jest wymagany",
                PropertyName = nameof(UserToEditDTO.Login)
            });
        }

        if (!string.IsNullOrEmpty(request.Login) && request.Login.Length >= 6 && new Regex("^[ĄĆĘŁŃÓŚŹŻąćęłńóśźż]+$").IsMatch(request.Login))
        {
            validationfailures.Add(new ValidationFailure()
            {
                AttemptedValue = request.Login,
                ErrorMessage = "Login zawiera niedozwolone znaki",
                PropertyName = nameof(UserToEditDTO.Login)
            });
        }

        // Unlike the update path, a password is mandatory here. ValidatePassword still runs when
        // it is empty, so both password failures can appear together.
        if (request.Password == null || request.Password.Length == 0)
        {
            validationfailures.Add(new ValidationFailure()
            {
                ErrorMessage = "Hasło nie może puste",
                PropertyName = nameof(UserToEditDTO.Password)
            });
        }

        if (!_auth.ValidatePassword(request.Password, request.Password2))
        {
            validationfailures.Add(new ValidationFailure()
            {
                ErrorMessage = "Hasło nie spełnia wymagań",
                PropertyName = nameof(UserToEditDTO.Password)
            });
        }

        if (await _ralreRoRepository.Uzytkownicies.IsLoginIsAvailable(request.Login))
        {
            validationfailures.Add(new ValidationFailure()
            {
                PropertyName = nameof(UserToEditDTO.Login),
                AttemptedValue = request.Login,
                ErrorMessage = "Podany login just istnieje"
            });
        }

        if (validationfailures.Any())
        {
            throw new ValidationException(validationfailures);
        }

        // The client (Rid) must exist before licences are counted; a missing one gives
        // NotFoundException.
        if (!(await _ralreRoRepository.RadyMiejskies.AnyAsync(rada => rada.Id == currentUser.Rid)))
        {
            throw new NotFoundException("Please specify do client");
        }

        // The new account is counted in advance. Example: 9 counted accounts
        // (CountAsyncWithoutServiceUsers for this cadence and client) means
        // ValidateAvailableLicenses is asked about 10.
        int currentAllUsers = await _ralreRoRepository.Uzytkownicies
            .CountAsyncWithoutServiceUsers((int)currentUser.Kid, (int)currentUser.Rid);

        await _licenses.ValidateAvailableLicenses(currentAllUsers + 1, (int)currentUser.Rid);

        // The account's email is copied from the active person record; a person without email gets
        // an account without email and skips the uniqueness check.
        string userFromLudzieEmail = await _ralreRoRepository.Ludzies.Where(x => x.Id == userId && x.Aktywny.Value)
            .Select(x => x.Email)
            .FirstOrDefaultAsync();

        if (!string.IsNullOrEmpty(userFromLudzieEmail))
        {
            // CheckUserEmail excludes this person's own accounts (by Lid) and looks only in the
            // current cadence.
            if (!await CheckUserEmail(userId, userFromLudzieEmail, (int)currentUser.Kid))
            {
                throw new ValidationException(new List<ValidationFailure>()
                {
                    new ValidationFailure
                    {
                        PropertyName = "EMail",
                        AttemptedValue = userFromLudzieEmail,
                        ErrorMessage = "Adres email w obrębie kadencji już istnieje"
                    }
                });
            }
        }

        // New accounts start active with the listed feature flags set and a 6-character PinNowy.
        // The password waits in HasloNew and Lpass for the stored procedure that runs after the
        // insert.
        Uzytkownicy user = new Uzytkownicy()
        {
            HasloNew = request.Password,
            Lpass = request.Password,
            LpassReset = DateTime.Now,
            Imie = request.FirstName,
            Nazwisko = request.LastName,
            Email = userFromLudzieEmail,
            Login = request.Login,
            Lid = userId,
            Rid = currentUser.Rid,
            Kid = currentUser.Kid,
            PinNowy = StringExtenstions.GenerateCode(6),
            Aktywny = true,
            WysylanieInterpelacji = true,
            Dyskusja = true,
            Import = true,
            Eksport = true
        };

        user = await _ralreRoRepository.Uzytkownicies.AddAsync(user);

        await _ralreRoRepository.UpdatePassResult.ExecuteStoredProcedure("aktualizuj_hasla_uzytkownikow");

        return user.Id;
    }

    private async Task UpdateUserPermissions(int userId, List<PermissionsToUpdateDTO> request, UserDTO currentUser)
    {
        // Matches userId against the account Id (not Lid) and requires an active account in the
        // current client and cadence.
        if (!(await _ralreRoRepository.Uzytkownicies.AnyAsync(user => user.Rid == currentUser.Rid &&
            user.Kid == currentUser.Kid &&
            user.Id == userId &&
            user.Aktywny == true)))
        {
            throw new NotFoundException();
        }

        Uzytkownicy user = await _ralreRoRepository.Uzytkownicies.SingleAsync(user => user.Rid == currentUser.Rid &&
            user.Kid == currentUser.Kid && 
            user.Id == userId &&
            user.Aktywny == true);

        // PrepareUserPermissions maps the request onto the loaded account, and the returned entity
        // is what gets saved.
        user = _permissions.PrepareUserPermissions(user, request);

        await _ralreRoRepository.Uzytkownicies.UpdateAsync(user);
    }


    public async Task AddTemporaryUser(string username, string role, int cadenceId)
    {
        using (TransactionScope scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
        {
            try
            {
                // The stored procedure returns the temporary guest group for the cadence. First()
                // throws if it returns no row.
                GuestTemporaryGroup temporaryGroup = _ralreRoRepository.GuestTemporaryGroups.ExecuteStoredProcedure("pobierz_grupe_tymczasowa_dla_gosci", cadenceId).AsNoTracking().AsEnumerable()
                    .First();

                // No group id means there is nowhere to put a guest; the scope is disposed
                // uncompleted and the method returns without adding anyone or raising an error.
                if (!temporaryGroup.tid.HasValue)
                {
                    scope.Dispose();

                    return;
                }

                // Splits on single spaces: the first token becomes the first name and the rest,
                // rejoined with spaces, the surname. Example: "A B C" gives Imie "A" and Nazwisko
                // "B C"; a one-word name gives an empty surname.
                string[] userFullNameTable = username.Split(" ");
                string userName = userFullNameTable[0];
                string userSurname = string.Empty;
                if (userFullNameTable.Length > 1)
                {
                    string[] userSurnameTable = userFullNameTable.Skip(1).ToArray();
                    userSurname = string.Join(" ", userSurnameTable);
                }

                // Utemp = true marks the person as temporary. A null or empty role is stored as an
                // empty Nazwa.
                Ludzie user = await _ralreRoRepository.Ludzies.AddAsync(new Ludzie()
                {
                    Imie = userName.Trim(),
                    Nazwisko = userSurname,
                    Nazwa = !string.IsNullOrEmpty(role) ? role : string.Empty,
                    Utemp = true
                });

                await _ralreRoRepository.LudzieWTypaches.AddAsync(new LudzieWTypach
                {
                    Lid = user.Id,
                    Tid = temporaryGroup.tid
                });

                scope.Complete();
            }
            catch (Exception e)
            {
                _logger.LogError(e, "AddTemporaryUser");
                scope.Dispose();

                throw;
            }
        }
    }

    public async Task RemoveRemporaryUser(int requestUserId, int cadenceId)
    {
        using (TransactionScope scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
        {
            try
            {
                // ToListAsync forces the stored procedure to run inside the scope; its rows are
                // not used.
                await _ralreRoRepository.DiscussGuestRemoves.ExecuteStoredProcedure("gosc_usun", requestUserId, cadenceId).AsNoTracking().ToListAsync();

                scope.Complete();
            }
            catch (Exception e)
            {
                _logger.LogError(e, "RemoveRemporaryUser");
                scope.Dispose();

                throw;
            }
        }
    }

    /// <summary>
    /// Combines an account with its person record for lid. Names and email come from the account,
    /// and role, phone, fax, address and creation time from the person. No match gives
    /// NotFoundException, and more than one throws from SingleOrDefaultAsync.
    /// </summary>
    public async Task<UserPersonalDataDTO> GetUserPersonalInfo(int lid)
    {
        UzytkownicyLudzieDTO userData = await _ralreRoRepository.Uzytkownicies.GetUserPersonalInfo(lid).SingleOrDefaultAsync();

        if(userData == null)
        {
            throw new NotFoundException();
        }

        return new UserPersonalDataDTO
        {
            Lid = userData.Person.Id,
            FirstName = userData.User.Imie,
            LastName = userData.User.Nazwisko,
            Role = userData.Person.Nazwa,
            Telephone = userData.Person.Telefon,
            Fax = userData.Person.Fax,
            Email = userData.User.Email,
            Street = userData.Person.Ulica,
            PostalCode = userData.Person.KodPocztowy,
            City = userData.Person.Miasto,
            AccountSince = userData.Person.CzasDodania
        };
    }

    /// <summary>
    /// Returns false when the address fails EmailAddressAttribute or when another person's account
    /// (different Lid) in cadence cadenceId already uses it. Example: lid 5 keeping its own address
    /// returns true; lid 6 asking for the same address in that cadence gets false.
    /// </summary>
    public async Task<bool> CheckUserEmail(int lid, string email, int cadenceId)
    {
        try
        {
            bool isValid = true;

            if (!new EmailAddressAttribute().IsValid(email))
            {
                isValid = false;

                return isValid;
            }

            if(await _ralreRoRepository.Uzytkownicies.Where(x => x.Email == email && x.Lid != lid).Where(x => x.Kid == cadenceId).FirstOrDefaultAsync() != null)
            {
                isValid = false;
            }
            return isValid;

        } catch(Exception e)
        {
            _logger.LogError(e, "Błąd podczas sprawdzania email {0}", e.Message);
            throw;
        }
    }

    public async Task<UserPersonalDataDTO> UpdateUserPersonalInfo(UserPersonalDataDTO request, UserDTO currentUser)
    {
        using (TransactionScope scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
        {
            try
            {
                // Validator failures and the uniqueness failure below are gathered into one result
                // so the caller sees all of them at once.
                ValidationResult validationRequest = await _userPersonalDataValidator.ValidateAsync(request);
                if (!string.IsNullOrEmpty(request.Email))
                {
                    if (!await CheckUserEmail((int)currentUser.Lid, request.Email, (int)currentUser.Kid))
                    {
                        validationRequest?.Errors.Add(new ValidationFailure("Email", $"Adres e-mail {request.Email} jest już zajęty", request.Email));
                    }
                }

                if(validationRequest != null && !validationRequest.IsValid)
                {
                    throw new ValidationException(validationRequest.Errors);
                }

                // Edits the person of the current user (currentUser.Lid); the id from the request
                // is not used to pick the record.
                Ludzie user = await _ralreRoRepository.Ludzies.SingleOrDefaultAsync(x => x.Id == currentUser.Lid);

                if (user == null){
                    throw new NotFoundException();
                }

                user.Imie = request.FirstName;
                user.Nazwisko = request.LastName;
                user.Telefon = request.Telephone;
                user.Fax = request.Fax;
                user.Email = request.Email;
                user.Miasto = request.City;
                user.Ulica = request.Street;
                user.KodPocztowy = request.PostalCode;

                user = await _ralreRoRepository.Ludzies.UpdateAsync(user);

                Uzytkownicy serviceUser = await _ralreRoRepository.Uzytkownicies.SingleOrDefaultAsync(x => x.Lid == currentUser.Lid);

                if(serviceUser != null) {
                    serviceUser.Imie = request.FirstName;
                    serviceUser.Nazwisko = request.LastName;

                    // The email comparison is ordinal and case-sensitive. Any difference, or a
                    // previously null email, clears EmailConfirmed and queues a new confirmation
                    // link through ChangeOwnEmailNotification within the same transaction.
                    if(serviceUser.Email == null || !serviceUser.Email.Equals(request.Email)){
                        serviceUser.EmailConfirmed = false;
                        serviceUser.Email = request.Email;

                        await ChangeOwnEmailNotification(serviceUser);
                    }

                    serviceUser = await _ralreRoRepository.Uzytkownicies.UpdateAsync(serviceUser);
                }

                // The returned data is re-read through GetUserPersonalInfo before Complete, so it
                // reflects the writes of this call.
                UserPersonalDataDTO newPersonalData = await GetUserPersonalInfo((int)currentUser.Lid);

                scope.Complete();

                return newPersonalData;

            }
            catch (Exception e)
            {
                _logger.LogError(e, "Błąd podczas próby aktualizacji danych osobowych użytkownika {0}", e.Message);
                scope.Dispose();

                throw;
            }
        }
    }


    public async Task<bool> ChangeOwnPassowrd(ChangeOwnPasswordDTO request, UserDTO currentUser)
    {
        using (TransactionScope scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
        {
            try
            {
                Uzytkownicy user = await _ralreRoRepository.Uzytkownicies.SingleOrDefaultAsync(x => x.Id == currentUser.Id);

                if (user == null)
                {
                    throw new NotFoundException();
                }

                // All rule failures here throw the same parameterless InvalidOperationException.
                // The order is: both new fields present, new differs from old, new equals
                // confirmation, then old password accepted by _auth.ValidateCurrentUser.
                if(string.IsNullOrEmpty(request.NewPassword) || string.IsNullOrEmpty(request.ConfirmNewPassword))
                {
                    throw new InvalidOperationException();
                }

                if (request.NewPassword.Equals(request.OldPassword))
                {
                    throw new InvalidOperationException();
                }

                if (!request.NewPassword.Equals(request.ConfirmNewPassword))
                {
                    throw new InvalidOperationException();
                }

                bool isValidCurrentPassword = await _auth.ValidateCurrentUser(user.Login, request.OldPassword);

                if (!isValidCurrentPassword)
                {
                    throw new InvalidOperationException();
                }

                Ludzie usePerson = await _ralreRoRepository.Ludzies.SingleOrDefaultAsync(x => x.Id == user.Lid);

                if(usePerson == null) {
                    throw new InvalidOperationException();
                }

                // An account without email borrows the person's email, so the notification below
                // can still be addressed.
                if (string.IsNullOrEmpty(user.Email))
                {
                    user.Email = usePerson.Email;
                }

                // Only Npass is set here; no stored procedure is run on this path.
                user.Npass = request.NewPassword;

                user = await _ralreRoRepository.Uzytkownicies.UpdateAsync(user);
                // With no address on either record the change still commits; only a warning is
                // logged instead of queueing the notice.
                if (string.IsNullOrEmpty(user.Email))
                {
                    _logger.LogWarning($"Nie można wysłać maila do {usePerson.Imie} {usePerson.Nazwa}, ponieważ w systemie brakuje adresu-email");

                } else
                {
                    await SendNotificationAboutChangePassword(user, usePerson);
                }

                scope.Complete();

                return true;
            }
            catch (Exception e)
            {
                _logger.LogError(e, "Błąd podczas próby zmiana hasła. {0}", e.Message);
                scope.Dispose();

                throw;
            }
        }
    }

    /// <summary>
    /// Starts an email-confirmation round for the account: cancels its open EMAIL_CHANGED tasks,
    /// adds a NEW one with a fresh code, and queues a message carrying the confirmation link.
    /// Missing EMAIL_CHANGED or NEW status definitions throw InvalidOperationException.
    /// </summary>
    private async Task ChangeOwnEmailNotification(Uzytkownicy user)
    {
        try
        {
            UzytkownicyZadaniaTypy userTaskType = await _ralreRoRepository.UzytkownicyZadaniaTypy.SingleOrDefaultAsync(item => item.Abbr.Equals("EMAIL_CHANGED"));

            if (userTaskType == null)
            {
                throw new InvalidOperationException();
            }

            UzytkownicyZadaniaStatusy? userTaskStatus = await _ralreRoRepository.UzytkownicyZadaniaStatusy.SingleOrDefaultAsync(item => item.Abbr.Equals("NEW"));
            if (userTaskStatus == null)
            {
                throw new InvalidOperationException();
            }

            // Open means NEW or NOTIFICATION_SENT. These are switched to CANCELLED so that only
            // the newest link can match a NEW task afterwards.
            List<UzytkownicyZadanium>? currentUserEmailChangeTask = await _ralreRoRepository.UzytkownicyZadanium
            .Include(item => item.TaskTypeNavigation)
            .Include(item => item.StatusNavigation)
            .Where(item => item.UserId == user.Id && item.TaskTypeNavigation.Abbr.Equals("EMAIL_CHANGED"))
            .Where(item => item.StatusNavigation.Abbr.Equals("NEW") || item.StatusNavigation.Abbr.Equals("NOTIFICATION_SENT"))
            .ToListAsync();

            if(currentUserEmailChangeTask.Count > 0)
            {
                UzytkownicyZadaniaStatusy? canelledStatus = await _ralreRoRepository.UzytkownicyZadaniaStatusy.SingleAsync(item => item.Abbr.Equals("CANCELLED"));
                currentUserEmailChangeTask.ForEach(item =>
                {
                    if (item.StatusNavigation.Abbr.Equals("NEW") || item.StatusNavigation.Abbr.Equals("NOTIFICATION_SENT"))
                    {
                        item.Status = canelledStatus.Id;
                    }
                });

                await _ralreRoRepository.UzytkownicyZadanium.UpdateRangeAsync(currentUserEmailChangeTask, false);
            }

            // The 100-character code is the token in the link, and the task expires 120 minutes
            // after creation. Example: created at 10:00, it is valid through 12:00.
            UzytkownicyZadanium userTask = new UzytkownicyZadanium()
            {
                Code = StringExtenstions.GenerateCode(100),
                Status = userTaskStatus.Id,
                TaskType = userTaskType.Id,
                UserId = (int)user.Id,
                Ip = string.Empty,
                Email = user.Email,
                ExpiredDate = DateTime.Now.AddMinutes(120),
                UpdatedDate = DateTime.Now,
                CreatedDate = DateTime.Now
            };

            userTask = await _ralreRoRepository.UzytkownicyZadanium.AddAsync(userTask);

            string link = _uriBuilder.GetUrl($"user/email-confirm/{userTask.Code}");

            string body = $"Nasze systemy wykryły zmianę adresu e-mail. Kliknij w link aby potwierdzieć {link}";

            // Queued with Status 0 and Loop 0, addressed to the account's current email, with the
            // person as both sender and recipient.
            EmailTemp message = new EmailTemp()
            {
                Body = body,
                Subject = "Zmiana maila w systemie ralrero.example",
                Loop = 0,
                Time = DateTime.Now,
                SenderPersonId = user.Lid,
                RecipientPersonId = user.Lid,
                Status = 0,
                Email = user.Email,
                Files = false,
                Path = string.Empty
            };

            message = await _ralreRoRepository.EmailTemp.AddAsync(message);
        } catch(Exception ex)
        {
            _logger.LogError(ex, "Nie udało się wysłac maila z linkiem potwierdzajacym zmianę maila");
            throw;
        }
    }

    private async Task SendNotificationAboutChangePassword(Uzytkownicy user, Ludzie person)
    {
        try {
            // Queues a fixed-text notice of the password change to the account's email, using the
            // same EmailTemp layout as the other notices.
            string body = "Nasze systemy wykryły zmianę hasła dostępowego Twojego konta. Jeśli to nie Ty, skontakuj się z pomocą techniczną";

            EmailTemp message = new EmailTemp(){
                Body = body,
                Subject = "Zmiana hasła w systemie ralrero.example",
                Loop = 0,
                Time = DateTime.Now,
                SenderPersonId = user.Lid,
                RecipientPersonId = user.Lid,
                Status = 0,
                Email = user.Email,
                Files = false,
                Path = string.Empty
            };

            message = await _ralreRoRepository.EmailTemp.AddAsync(message);

            _logger.LogInformation($"Pomyślnie zakolejkowano wysłanie wiadomości e-mail do {message.Email} z informacją o zmianie hasła");
        } catch(Exception e){
            _logger.LogError(e, "Błąd podczas wysyłania e-mail z notyfikacją o zmianie hasła {0}", e.Message);
            throw;
        }
    }
    
    
    public async Task<bool> ChangeOwnPin( UserChangePinDTO request, UserDTO currentUser)
    {
        using (TransactionScope scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
        {
            try
            {
                Uzytkownicy user = await _ralreRoRepository.Uzytkownicies.SingleOrDefaultAsync(x => x.Id == currentUser.Id);

                if (user == null)
                {
                    throw new NotFoundException();
                }

                // The current password is required and checked with _auth.ValidateCurrentUser
                // before the PIN changes; both PIN fields must be present and identical.
                if(string.IsNullOrEmpty(request.Password))
                {
                    throw new InvalidOperationException();
                }

                if(string.IsNullOrEmpty(request.Pin) || string.IsNullOrEmpty(request.ConfirmPin))
                {
                    throw new InvalidOperationException();
                }

                if (!request.Pin.Equals(request.ConfirmPin))
                {
                    throw new InvalidOperationException();
                }

                bool isValidCurrentPassword = await _auth.ValidateCurrentUser(user.Login, request.Password);

                if (!isValidCurrentPassword)
                {
                    throw new InvalidOperationException();
                }

                // The new PIN is stored in PinNowy; the stored procedure then runs with an empty
                // parameter dictionary.
                user.PinNowy = request.Pin;

                user = await _ralreRoRepository.Uzytkownicies.UpdateAsync(user);


                Dictionary<string,object> parameters = new Dictionary<string, object>();
                await _ralreRoRepository.AktualizujHaslaUzytkownikow.ExecuteStoredProcedure("aktualizuj_hasla_uzytkownikow",parameters);
                
                scope.Complete();

                return true;
            }
            catch (Exception e)
            {
                _logger.LogError(e, "Błąd podczas ustalania pinu użytkownika");
                throw;
            }
        }
    }

    /// <summary>
    /// Reads only the autolock fields of the account joined to person lid; no match gives
    /// NotFoundException.
    /// </summary>
    public async Task<UserSettingsDataDTO> GetUserAccountSettings(int lid)
    {
        UzytkownicyLudzieDTO userData = await _ralreRoRepository.Uzytkownicies.GetUserPersonalInfo(lid).SingleOrDefaultAsync();

        if(userData == null)
        {
            throw new NotFoundException();
        }

        return new UserSettingsDataDTO
        {
            AutolockEnable = userData.User.AutolockEnable,
            AutolockInterval = userData.User.AutolockInterval
        };
    }

    public async Task<UserSettingsDataDTO> UpdateUserAccountSettings(UserSettingsDataDTO request, UserDTO currentUser)
    {
        using (TransactionScope transaction = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
        {
            try
            {
                Uzytkownicy user = await _ralreRoRepository.Uzytkownicies.SingleOrDefaultAsync(user => user.Lid == currentUser.Lid);

                if(user == null)
                {
                    throw new NotFoundException();
                }

                // Missing values become false and 0, so a request with both fields null turns
                // autolock off with interval 0.
                user.AutolockEnable = request.AutolockEnable ?? false;
                user.AutolockInterval = request.AutolockInterval ?? 0;

                user = await _ralreRoRepository.Uzytkownicies.UpdateAsync(user);

                transaction.Complete();

                return new UserSettingsDataDTO
                {
                    AutolockEnable = user.AutolockEnable,
                    AutolockInterval = user.AutolockInterval
                };
            } catch(Exception e)
            {
                _logger.LogError(e, "Błąd podczas aktualizacji ustawień konta użytkownika");
                throw;
            }
        }
    }

    public async Task ConfirmUserEmail(string token, UserDTO currentUser)
    {
        using (TransactionScope transaction = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
        {
            try
            {
                if(string.IsNullOrEmpty(token))
                {
                    throw new ArgumentNullException("Nie podano tokenu");
                }

                // The token is matched by code with no status filter, so a cancelled or completed
                // task is still found here; the account comes from the task's User navigation.
                UzytkownicyZadanium? userTask = await _ralreRoRepository.UzytkownicyZadanium.Include(item => item.User).Include(item => item.StatusNavigation).AsNoTracking().Where(item => item.Code.Equals(token)).SingleOrDefaultAsync();

                if (userTask == null)
                {
                    throw new NotFoundException("Nie znalezino zadania - brak zapisanego requestu o potwierdzenie adresu email");
                }

                Uzytkownicy? user = userTask.User;

                if(user == null)
                {
                    throw new NotFoundException("Nie znaleziono użytkownika");
                }

                // Only an explicit true blocks confirmation; null and false go on.
                if(user.EmailConfirmed.HasValue)
                {
                    if (user.EmailConfirmed.Value)
                    {
                        throw new InvalidOperationException("Adres e-mail został już potwierdzony");
                    }
                }

                UzytkownicyZadaniaStatusy? taskStatus = new UzytkownicyZadaniaStatusy();

                // Once DateTime.Now is past ExpiredDate, the task is set to EXPIRED and Complete
                // is called before the throw, so that status commits when the scope is disposed,
                // while the caller still gets the exception.
                if(DateTime.Now > userTask.ExpiredDate)
                {
                    // task status - expire;
                    // userTask update
                    taskStatus = await _ralreRoRepository.UzytkownicyZadaniaStatusy.SingleAsync(item => item.Abbr == "EXPIRED");
                    userTask.StatusNavigation = taskStatus;

                    userTask = await _ralreRoRepository.UzytkownicyZadanium.UpdateAsync(userTask);

                    transaction.Complete();
                    throw new InvalidOperationException("Link aktywacyjny wygasł");
                }

                // On success the account is marked confirmed and the task moves to COMPLETED in
                // the same transaction.
                user.EmailConfirmed = true;
                user = await _ralreRoRepository.Uzytkownicies.UpdateAsync(user);

                taskStatus = await _ralreRoRepository.UzytkownicyZadaniaStatusy.SingleAsync(item => item.Abbr == "COMPLETED");
                userTask.StatusNavigation = taskStatus;
                userTask = await _ralreRoRepository.UzytkownicyZadanium.UpdateAsync(userTask);

                transaction.Complete();
            } catch(Exception e)
            {
                _logger.LogError(e, "Błąd podczas potwierdzenia adresu email");
                throw;
            }
        }
    }

    /// <summary>
    /// Re-sends the confirmation link for the current user's account; an account already confirmed
    /// gets InvalidOperationException instead.
    /// </summary>
    public async Task SendEmalConfirmationMessage(UserDTO currentUser)
    {
        using (TransactionScope transaction = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
        {
            try
            {
                Uzytkownicy? user = await _ralreRoRepository.Uzytkownicies.SingleOrDefaultAsync(item => item.Lid == currentUser.Lid);

                if(user == null)
                {
                    throw new NotFoundException("Nie znaleziono użytownika");
                }

                if (user.EmailConfirmed.HasValue)
                {
                    if (user.EmailConfirmed.Value)
                    {
                        throw new InvalidOperationException("Adres E-Mail został już potwierdzony. Skontaktuj się z administratorem");
                    }
                }

                // An account without email takes the active person's email and saves it first, so
                // ChangeOwnEmailNotification has an address for both the task and the message.
                if (string.IsNullOrEmpty(user.Email))
                {
                    Ludzie person = _ralreRoRepository.Ludzies.Where(x => x.Id == user.Lid && x.Aktywny == true)
                        .FirstOrDefault();
                    if (string.IsNullOrEmpty(person.Email))
                    {
                        throw new InvalidOperationException("Brak adresu E-Mail przypisanego do użytkownika");
                    }

                    user.Email = person.Email;
                    await _ralreRoRepository.Uzytkownicies.UpdateAsync(user);
                }

                await ChangeOwnEmailNotification(user);

                transaction.Complete();
            } catch(Exception e)
            {
                _logger.LogError(e, "Nie udało się wysłać wiadomości z potwierdzeniem");
                throw;
            }
        }
    }

    /// <summary>
    /// Same cycle as ChangeOwnEmailNotification but for PASSWORD_RECOVERY tasks: open ones are
    /// cancelled, a NEW one with a 100-character code is added, and the reset link is queued by
    /// email.
    /// </summary>
    private async Task SendRequestEmailReset(Uzytkownicy user)
    {
        UzytkownicyZadaniaTypy userTaskType = await _ralreRoRepository.UzytkownicyZadaniaTypy.SingleOrDefaultAsync(item => item.Abbr.Equals("PASSWORD_RECOVERY"));

        if (userTaskType == null)
        {
            throw new InvalidOperationException();
        }

        UzytkownicyZadaniaStatusy? userTaskStatus = await _ralreRoRepository.UzytkownicyZadaniaStatusy.SingleOrDefaultAsync(item => item.Abbr.Equals("NEW"));
        if (userTaskStatus == null)
        {
            throw new InvalidOperationException();
        }

        //IF exist - restart status - cancelled
        List<UzytkownicyZadanium>? currentUserEmailChangeTask = await _ralreRoRepository.UzytkownicyZadanium
            .Include(item => item.TaskTypeNavigation)
            .Include(item => item.StatusNavigation)
            .Where(item => item.UserId == user.Id && item.TaskTypeNavigation.Abbr.Equals("PASSWORD_RECOVERY"))
            .Where(item => item.StatusNavigation.Abbr.Equals("NEW") || item.StatusNavigation.Abbr.Equals("NOTIFICATION_SENT"))
            .ToListAsync();

        if (currentUserEmailChangeTask.Count > 0)
        {
            UzytkownicyZadaniaStatusy? canelledStatus = await _ralreRoRepository.UzytkownicyZadaniaStatusy.SingleAsync(item => item.Abbr.Equals("CANCELLED"));
            currentUserEmailChangeTask.ForEach(item =>
            {
                if (item.StatusNavigation.Abbr.Equals("NEW") || item.StatusNavigation.Abbr.Equals("NOTIFICATION_SENT"))
                {
                    item.Status = canelledStatus.Id;
                }
            });

            await _ralreRoRepository.UzytkownicyZadanium.UpdateRangeAsync(currentUserEmailChangeTask, true);
        }

        // The reset link expires 20 minutes after creation. Example: requested at 10:00,
        // InternalValidateResetPaswwordToken rejects it from 10:20 on.
        UzytkownicyZadanium userTask = new UzytkownicyZadanium()
        {
            Code = StringExtenstions.GenerateCode(100),
            Status = userTaskStatus.Id,
            TaskType = userTaskType.Id,
            UserId = (int)user.Id,
            Ip = string.Empty,
            Email = user.Email,
            ExpiredDate = DateTime.Now.AddMinutes(20),
            UpdatedDate = DateTime.Now,
            CreatedDate = DateTime.Now
        };

        userTask = await _ralreRoRepository.UzytkownicyZadanium.AddAsync(userTask);

        string link = _uriBuilder.GetUrl($"user/reset-password/{userTask.Code}");

        string body = $"Ktoś poinformował nas że zapomniałeś hasła. Aby zresetować hasło kliknij w adres {link}. Jeśli to nie Ty - powiadom nas o tym";

        EmailTemp message = new EmailTemp()
        {
            Body = body,
            Subject = "ralrero.example - resetowanie hasła",
            Loop = 0,
            Time = DateTime.Now,
            SenderPersonId = user.Lid,
            RecipientPersonId = user.Lid,
            Status = 0,
            Email = user.Email,
            Files = false,
            Path = string.Empty
        };

        message = await _ralreRoRepository.EmailTemp.AddAsync(message);
    }

    public async Task UserForgotPassword(UserForgotPasswordDTO request)
    {
        using (TransactionScope transaction = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
        {
            try
            {
                // The reCaptcha token is checked before any lookup; a failed check throws with the
                // returned error codes joined by commas.
                MWC.ReCaptcha.Client.Models.RecaptchaResponse? captchaResponse = await _reCaptchaClient.Validate(request.CaptchaToken, _uriBuilder.GetHost());

                if(!captchaResponse.Success)
                {
                    throw new InvalidOperationException("Nie udało się poprawnie zwalidować reCaptcha " + string.Join(',', captchaResponse.ErrorCodes));
                }

                // The account is looked up by exact email. More than one match throws from
                // SingleOrDefaultAsync and is handled by the catch below.
                Uzytkownicy? user = await _ralreRoRepository.Uzytkownicies.SingleOrDefaultAsync(item => item.Email == request.Email);

                if(user == null)
                {
                    throw new NotFoundException("Użytkownik nie odnaleziony");
                }

                // Only an explicit false blocks recovery; an account whose EmailConfirmed is null
                // can still request a reset.
                if(user.EmailConfirmed.HasValue)
                {
                    if (!user.EmailConfirmed.Value)
                    {
                        throw new InvalidOperationException("Użytkownik nie potwierdzil adresu email w systemie");
                    }
                }

                await SendRequestEmailReset(user);

                transaction.Complete();
            } catch(Exception)
            {
                // Every failure is logged without details and swallowed. The scope is left
                // uncompleted and the call returns normally, so callers cannot tell an unknown
                // address, a failed captcha or a sent link apart.
                _logger.LogError("Nie udało się wysłać email z resetowaniem hasła");
                return;
            }
        }
    }

    public async Task ValidateResetPaswwordToken(string token)
    {
        try
        {
            if (string.IsNullOrEmpty(token))
            {
                throw new ArgumentNullException("Nie podano tokenu");
            }

            // Only tasks still in NEW or NOTIFICATION_SENT count, so a used, cancelled or expired
            // link is reported as not found.
            UzytkownicyZadanium? userTask = await _ralreRoRepository.UzytkownicyZadanium.Include(item => item.User).Include(item => item.StatusNavigation).AsNoTracking()
                .Where(item => item.Code.Equals(token) && (item.StatusNavigation.Abbr.Equals("NEW") || item.StatusNavigation.Abbr.Equals("NOTIFICATION_SENT")))
                .SingleOrDefaultAsync();

            if (userTask == null)
            {
                throw new NotFoundException("Wystąpił problem z obsłguą żądania. Link wygasł lub jest niepoprawny");
            }

            // An expired task is switched to EXPIRED by InternalValidateResetPaswwordToken before
            // the InvalidOperationException is thrown.
            if(!await InternalValidateResetPaswwordToken(userTask)){
                throw new InvalidOperationException("Token wygasł lub jest niepoprawny");
            }
        }
        catch (Exception e)
        {
            _logger.LogError(e, "Błąd podczas potwierdzenia adresu email");
            throw;
        }

    }

    /// <summary>
    /// Returns the Kod of the current account in the current cadence, or null when there is no
    /// match.
    /// </summary>
    public async Task<string?> GetUserCode(UserDTO currentUser)
    {
        try
        {
            return await _ralreRoRepository.Uzytkownicies.Where(x => x.Id == currentUser.Id && x.Kid == currentUser.Kid)
                .Select(x => x.Kod)
                .FirstOrDefaultAsync();
        } catch(Exception ex)
        {
            _logger.LogError(ex, "Błąd podczas pobierania kodu użytkownika");
            throw;
        }
    }

    public async Task ResetUserPassword(UserResetPasswordDTO request)
    {
        using (TransactionScope transaction = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
        {
            try
            {
                // Input checks run before the captcha call: token present, password non-empty, at
                // least 12 characters and equal to the confirmation. Example: an 11-character
                // password is rejected before any network or database work.
                if (string.IsNullOrEmpty(request.Token))
                {
                    throw new ArgumentNullException("Nie podano tokenu");
                }

                if (string.IsNullOrEmpty(request.Password))
                {
                    throw new InvalidDataException("Hasło nie może być puste");
                }

                if (request.Password.Length < 12)
                {
                    throw new InvalidDataException("Hasło nie może być krótsze niż 12 znaków");
                }

                if (request.Password != request.PasswordConfirm)
                {
                    throw new InvalidDataException("Podane hasła się różnią");
                }

                MWC.ReCaptcha.Client.Models.RecaptchaResponse? captchaResponse = await _reCaptchaClient.Validate(request.ReCaptchToken, _uriBuilder.GetHost());
                if(!captchaResponse.Success)
                {
                    throw new InvalidOperationException("Nie udało się poprawnie zwalidować recaptcha " + string.Join(',', captchaResponse.ErrorCodes));
                }

                UzytkownicyZadanium? userTask = await _ralreRoRepository.UzytkownicyZadanium.Include(item => item.User).Include(item => item.StatusNavigation).AsNoTracking()
                    .Where(item => item.Code.Equals(request.Token) && (item.StatusNavigation.Abbr.Equals("NEW") || item.StatusNavigation.Abbr.Equals("NOTIFICATION_SENT")))
                    .SingleOrDefaultAsync();

                if (userTask == null)
                {
                    throw new NotFoundException("Nie znalezino zadania - brak zapisanego requestu o potwierdzenie adresu email");
                }

                if (!await InternalValidateResetPaswwordToken(userTask))
                {
                    throw new InvalidOperationException("Token wygasł lub jest niepoprawny");
                }

                Uzytkownicy? user = userTask.User;

                if (user == null)
                {
                    throw new NotFoundException("Nie znaleziono użytkownika");
                }

                // Only Npass is set, and the task moves to COMPLETED, so the same token no longer
                // passes the NEW/NOTIFICATION_SENT filter.
                UzytkownicyZadaniaStatusy? taskStatus = new UzytkownicyZadaniaStatusy();

                user.Npass = request.Password;
                user = await _ralreRoRepository.Uzytkownicies.UpdateAsync(user);

                taskStatus = await _ralreRoRepository.UzytkownicyZadaniaStatusy.SingleAsync(item => item.Abbr == "COMPLETED");
                userTask.StatusNavigation = taskStatus;
                userTask = await _ralreRoRepository.UzytkownicyZadanium.UpdateAsync(userTask);

                transaction.Complete();
            }
            catch (Exception e)
            {
                _logger.LogError(e, "Błąd podczas potwierdzenia adresu email");
                throw;
            }
        }
    }

    /// <summary>
    /// Returns false and marks the task EXPIRED once the local time is past ExpiredDate; otherwise
    /// returns true without writing.
    /// </summary>
    private async Task<bool> InternalValidateResetPaswwordToken(UzytkownicyZadanium item)
    {
        if (DateTime.Now > item.ExpiredDate)
        {
            // task status - expire;
            // userTask update
            UzytkownicyZadaniaStatusy taskStatus = await _ralreRoRepository.UzytkownicyZadaniaStatusy.SingleAsync(item => item.Abbr == "EXPIRED");
            item.StatusNavigation = taskStatus;

            item = await _ralreRoRepository.UzytkownicyZadanium.UpdateAsync(item);

            return false;
        }

        return true;
    }

    /// <summary>
    /// Queues an HTML message that puts newPassword in bold, addressed to the account's email with
    /// the same EmailTemp layout as the other notices.
    /// </summary>
    private async Task SendUserNewPassword(Uzytkownicy user, string newPassword)
    {
        string body = $"Twoje nowe tymczasowe hasło to <b>{newPassword}</b>";

        EmailTemp message = new EmailTemp()
        {
            Body = body,
            Subject = "ralrero.example - nowe tymczasowe hasła",
            Loop = 0,
            Time = DateTime.Now,
            SenderPersonId = user.Lid,
            RecipientPersonId = user.Lid,
            Status = 0,
            Email = user.Email,
            Files = false,
            Path = string.Empty
        };

        message = await _ralreRoRepository.EmailTemp.AddAsync(message);
    }

    public IEnumerable<IntegrationUserDTO> GetIntegrationUser(UserDTO currentUser)
    {
        try
        {
            // The three stored procedures need the cadence (Kid); a missing one throws
            // ArgumentNullException from the throw expression. DistinctBy keeps the first row per
            // person, so the lookups in GetUserCamDTO, GetUserMicDTO and GetUserNfc find at most
            // one row.
            IEnumerable<ApiGetCamsUsers> camerasUsers = _ralreRoRepository.ApiGetCamsUsers.ExecuteStoredProcedure("api_get_cams_users", currentUser.Kid.HasValue ? currentUser.Kid.Value : throw new ArgumentNullException("Brakuje KID")).AsEnumerable();
            List<ApiGetCamsUsers> cameraUsers = camerasUsers.DistinctBy(camUser => camUser.PersonId).ToList();

            IEnumerable<ApiGetMicsUsers> micUsers = _ralreRoRepository.ApiGetMicsUsers.ExecuteStoredProcedure("api_get_mics_users", currentUser.Kid.HasValue ? currentUser.Kid.Value : throw new ArgumentNullException("Brakuje KID")).AsEnumerable();
            List<ApiGetMicsUsers> microphonesUsers = micUsers.DistinctBy(micUser => micUser.PersonId).ToList();

            IEnumerable<ApiGetNfcUsers> nfcUsers1 = _ralreRoRepository.ApiGetNfcUsers.ExecuteStoredProcedure("api_get_nfc_users", currentUser.Kid.HasValue ? currentUser.Kid.Value : throw new ArgumentNullException("Brakuje KID")).AsEnumerable();
            List<ApiGetNfcUsers> nfcUsers = nfcUsers1.DistinctBy(nfcUser => nfcUser.PersonId).ToList();

            // The union of the people found in any of the three lists; a person with only an NFC
            // code is still included.
            IEnumerable<int?> personIds = Enumerable.Empty<int?>();
            personIds = personIds.Union(cameraUsers.Select(item => item.PersonId));
            personIds = personIds.Union(microphonesUsers.Select(item => item.PersonId));
            personIds = personIds.Union(nfcUsers.Select(item => item.PersonId));
            personIds = personIds.Distinct();

            IEnumerable<Ludzie> people = _ralreRoRepository.Ludzies.Where(item => personIds.Contains(item.Id)).AsEnumerable();
            // Accounts are deduplicated by Id; if a person has several accounts, UserId takes the
            // first one returned.
            List<Uzytkownicy> usersData = _ralreRoRepository.Uzytkownicies.Where(item => personIds.Contains(item.Lid)).AsEnumerable().DistinctBy(item => item.Id).ToList();

            // The result is a deferred Select over the Ludzie query, so that query and the mapping
            // run when the caller enumerates it, outside this try block.
            IEnumerable<IntegrationUserDTO>? response = people?.Select(item => new IntegrationUserDTO
            {
                UserId = usersData.FirstOrDefault(user => user.Lid == item.Id)?.Id,
                Role = item.Nazwa,
                PersonId = item.Id,
                FirstName = item.Imie,
                LastName = item.Nazwisko,
                NfcCode = GetUserNfc(item.Id, nfcUsers),
                Camera = GetUserCamDTO(item.Id, cameraUsers),
                Microphone = GetUserMicDTO(item.Id, microphonesUsers)
            });

            return response ?? throw new ArgumentNullException("Brak listy");
            
        }
        catch (Exception e)
        {
            _logger.LogError(e, "Wystąpił problem z pobraniem użytkowników dla integracji");
            throw;
        }
    }

    /// <summary>
    /// Always returns an object. Without a camera row every field is null, and Position is
    /// converted from its string form only when non-empty. Example: "3" gives 3, and "" gives null.
    /// </summary>
    private IntegrationUserCameraDTO GetUserCamDTO(int? personId, IEnumerable<ApiGetCamsUsers> camsUsers)
    {
        ApiGetCamsUsers? u = camsUsers.SingleOrDefault(camUser => camUser.PersonId == personId);

        return new IntegrationUserCameraDTO
        {
            IpAddress = u?.CameraIpAddress,
            Position = string.IsNullOrEmpty(u?.Position) ? null : Convert.ToInt32(u?.Position),
            PositionName = u?.PositionName,
            Overlay = u?.Overlay
        };
    }

    /// <summary>
    /// Always returns an object; Id is null when the person has no microphone row.
    /// </summary>
    private IntegrationUserMicrophoneDTO GetUserMicDTO(int? personId, IEnumerable<ApiGetMicsUsers> micsUsers)
    {
        ApiGetMicsUsers? u = micsUsers.SingleOrDefault(micUser => micUser.PersonId == personId);

        return new IntegrationUserMicrophoneDTO
        {
            Id = u?.MicrophoneId
        };
    }

    /// <summary>
    /// Returns null both when the person has no NFC row and when the code is empty, so callers
    /// never get an empty string.
    /// </summary>
    private string GetUserNfc(int? personId, IEnumerable<ApiGetNfcUsers> nfcUsers)
    {
        ApiGetNfcUsers? u = nfcUsers.SingleOrDefault(nfcUser => nfcUser.PersonId == personId);

        if (string.IsNullOrEmpty(u?.NfcCode))
        {
            return null;
        }

        return u?.NfcCode;
    }

    /// <summary>
    /// SingleOrDefault throws if users holds more than one account for the person.
    /// </summary>
    private int? GetUserId(int? personId, IEnumerable<Uzytkownicy> users)
    {
        return users.SingleOrDefault(user => user.Lid == personId)?.Id;
    }

    public async Task NoShowPasswordReminder(UserDTO currentUser)
    {
        using (TransactionScope transaction = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
        {
            try
            {
                Uzytkownicy? user = await _ralreRoRepository.Uzytkownicies.SingleOrDefaultAsync(user => user.Id == currentUser.Id);

                if(user == null)
                {
                    throw new NotFoundException();
                }

                // Turns off the reminder to change the password for the current account.
                user.RemindChangePassword = false;

                await _ralreRoRepository.Uzytkownicies.UpdateAsync(user);

                transaction.Complete();
            } catch(Exception e)
            {
                transaction.Dispose();
                _logger.LogError(e, "Błąd podczas aktualizacji ustawień konta użytkownika");
                throw;
            }
        }
    }

    public async Task RemindChangePasswordLater(UserDTO currentUser)
    {
        using (TransactionScope transaction = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
        {
            try
            {
                Uzytkownicy? user = await _ralreRoRepository.Uzytkownicies.SingleOrDefaultAsync(user => user.Id == currentUser.Id);

                if(user == null)
                {
                    throw new NotFoundException();
                }

                // Stores the time of the postponement; only the date is written here, and nothing
                // in this class reads it.
                user.LastRemindDate = DateTime.Now;

                await _ralreRoRepository.Uzytkownicies.UpdateAsync(user);

                transaction.Complete();
            } catch(Exception e)
            {
                transaction.Dispose();
                _logger.LogError(e, "Błąd podczas aktualizacji ustawień konta użytkownika");
                throw;
            }
        }
    }

    public async Task<UserPublicInfoDTO> GetUserPublicInfo(int lid, UserDTO currentUser)
    {
        if (!(
            await _ralreRoRepository.Ludzies.AnyAsync(user => user.Id == lid && user.Aktywny == true)
            ))
        {
            throw new NotFoundException();
        }

        // The client (Rid) must have a non-empty Domena, otherwise NotFoundException, even when
        // the person exists.
        if (string.IsNullOrEmpty(
            await _ralreRoRepository.RadyMiejskies.Where(x => x.Id == currentUser.Rid)
                .Select(x => x.Domena)
                .FirstOrDefaultAsync()
            ))
        {
            throw new NotFoundException();
        }

        UserPublicInfoDTO publicInfo = new UserPublicInfoDTO();

        LudzieOkregi dbEntry = await _ralreRoRepository.LudzieOkregi.Where(x => x.Lid == lid)
            .FirstOrDefaultAsync();
        // Without a LudzieOkregi row an empty DTO is returned, with default Id and null Lid.
        if (dbEntry != null)
        {
            publicInfo.Id = dbEntry.Id;
            publicInfo.Lid = lid;
            publicInfo.Epulap = dbEntry.AdresEpuap;
            publicInfo.Duty = dbEntry.Dyzur;
            publicInfo.Email = dbEntry.Email;
            publicInfo.Constituency = dbEntry.Okreg;
            publicInfo.ConstituencyDescription = dbEntry.OkregOpis;
            publicInfo.Club = dbEntry.Klub;
            publicInfo.Phone = dbEntry.TelefonKontaktowy;
        } 

        return publicInfo;
    }

    public async Task AddOrUpdateUserPublicInfo(int lid, UserPublicInfoDTO p, UserDTO currentUser)
    {
        using (TransactionScope scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
        {

        try
        {
            if (!(
                await _ralreRoRepository.Ludzies.AnyAsync(user => user.Id == lid && user.Aktywny == true)
                ))
            {
                throw new NotFoundException();
            }

            if (string.IsNullOrEmpty(
                await _ralreRoRepository.RadyMiejskies.Where(x => x.Id == currentUser.Rid)
                    .Select(x => x.Domena)
                    .FirstOrDefaultAsync()
                ))
            {
                throw new NotFoundException();
            }

            // The existing row must match both lid and p.Id. A request whose Id does not match the
            // stored row inserts a second row for the same person.
            LudzieOkregi db = await _ralreRoRepository.LudzieOkregi.Where(x => x.Lid == lid && x.Id == p.Id)
                .FirstOrDefaultAsync();

            // An empty email is allowed; a non-empty one must pass EmailAddressAttribute,
            // otherwise a FluentValidation ValidationException whose message is "Email" is thrown.
            if(!string.IsNullOrEmpty(p.Email) && !new EmailAddressAttribute().IsValid(p.Email))
            {
                    throw new ValidationException(nameof(p.Email));
            }

            if (db != null)
            {
                db.AdresEpuap = p.Epulap;
                db.Dyzur = p.Duty;
                db.Email = p.Email;
                db.Klub = p.Club;
                db.Okreg = p.Constituency;
                db.OkregOpis = p.ConstituencyDescription;
                db.TelefonKontaktowy = p.Phone;

                await _ralreRoRepository.LudzieOkregi.UpdateAsync(db);
            }
            else
            {
                await _ralreRoRepository.LudzieOkregi.AddAsync(new LudzieOkregi
                {
                    Lid = lid,
                    AdresEpuap = p.Epulap,
                    Dyzur = p.Duty,
                    Email = p.Email,
                    Klub = p.Club,
                    Okreg = p.Constituency,
                    OkregOpis = p.ConstituencyDescription,
                    TelefonKontaktowy = p.Phone
                });
            }
            scope.Complete();
        }
        catch (Exception e)
        {
            _logger.LogError(e, "AddOrUpdateUserPublicInfo");
            scope.Dispose();

            throw;
        }
        }
    }

    public async Task<List<AdministratorDTO>> GetClientAdministrators(UserDTO userDTO)
    {
        // Requires at least one active managing account in the current cadence and client whose
        // first and last names contain none of the listed markers; otherwise NotFoundException.
        if (!await _ralreRoRepository.Uzytkownicies.AnyAsync(user => user.Kid == userDTO.Kid
                && user.Rid == userDTO.Rid
                && user.Aktywny == true
                && user.Zarzadzanie == true
                && user.Imie.Contains("NVX") == false
                && user.Nazwisko.Contains("NVX") == false
                && user.Imie.Contains("Serwis") == false
                && user.Nazwisko.Contains("Serwis") == false
                && user.Imie.Contains("Norvex Systems") == false
                && user.Nazwisko.Contains("Norvex Systems") == false
            ))
        {
            throw new NotFoundException();
        }

        List<AdministratorDTO> response = _ralreRoRepository.Uzytkownicies.GetAdministratorsForNewCadence(userDTO.Kid.Value, userDTO.Rid.Value)
            .Distinct()
            .ToList();


        // The caller is looked up by all four ids and appended unless the repository list already
        // holds an entry with the same Id and Lid, so the requester always appears in the result.
        Uzytkownicy? currentUser = _ralreRoRepository.Uzytkownicies.Where(x => 
            x.Kid == userDTO.Kid &&
            x.Rid == userDTO.Rid &&
            x.Lid == userDTO.Lid &&
            x.Id == userDTO.Id).FirstOrDefault();

        AdministratorDTO dto = new AdministratorDTO
        {
            Id = currentUser.Id,
            Lid = currentUser.Lid,
            FirstName = currentUser.Imie,
            LastName = currentUser.Nazwisko,
            Login = currentUser.Login,
            LastLoginDate = currentUser.OstatnieLogowanie,
            Avatar = $"https://ssl.ralrero.example/users/{currentUser.Lid}.jpg"
        };

        if (!response.Any(x => x.Id == dto.Id && x.Lid == dto.Lid))
        {
            response.Add(dto);
        }

        return response.Distinct().ToList();
    }

    public async Task<int> GetAvailableLicenses(UserDTO userDTO)
    {
        // Only clients with Klient == 1 count; any other value gives NotFoundException rather than
        // zero.
        if (!await _ralreRoRepository.RadyMiejskies.AnyAsync(x => x.Id == userDTO.Rid && x.Klient == 1))
        {
            throw new NotFoundException();
        }

        return await _ralreRoRepository.RadyMiejskies.Where(x => x.Id == userDTO.Rid && x.Klient == 1)
            .Select(x => x.Licencje)
            .FirstOrDefaultAsync();
    }
    /// <summary>
    /// Same rule as GetAvailableLicenses but returns LicencjeAdmin.
    /// </summary>
    public async Task<int> GetAvailableAdminLicenses(UserDTO userDTO)
    {
        if (!await _ralreRoRepository.RadyMiejskies.AnyAsync(x => x.Id == userDTO.Rid && x.Klient == 1))
        {
            throw new NotFoundException();
        }

        return await _ralreRoRepository.RadyMiejskies.Where(x => x.Id == userDTO.Rid && x.Klient == 1)
            .Select(x => x.LicencjeAdmin)
            .FirstOrDefaultAsync();
    }

    /// <summary>
    /// Returns the invitation header and footer of the current account in its client and cadence,
    /// or null when none is stored.
    /// </summary>
    public async Task<UserInvitationDataDTO> GetAdminUserInvitationData(UserDTO userDTO)
    {
        return await _ralreRoRepository.UzytkownicyZaproszenia.Where(x => 
            x.Rid == userDTO.Rid &&
            x.Kid == userDTO.Kid &&
            x.Uid == userDTO.Id
        )
        .Select(x => new UserInvitationDataDTO
        {
            Id = x.Id,
            Header = x.Header,
            Footer = x.Footer
        })
        .FirstOrDefaultAsync();
    }

    public async Task SetAdminUserInvitationData(UserDTO userDTO, string header, string footer)
    {
        using (TransactionScope scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
        {
            try
            {
                UzytkownicyZaproszenia db = await _ralreRoRepository.UzytkownicyZaproszenia.Where(x =>
                    x.Rid == userDTO.Rid &&
                    x.Kid == userDTO.Kid &&
                    x.Uid == userDTO.Id
                ).FirstOrDefaultAsync();

                // An existing row is always overwritten, even with empty values. A new row is
                // added only when both header and footer are non-empty.
                if (db != null)
                {
                    db.Header = header;
                    db.Footer = footer;
                    _ralreRoRepository.UzytkownicyZaproszenia.Update(db);
                }
                else if (!string.IsNullOrEmpty(header) && !string.IsNullOrEmpty(footer))
                {
                    _ralreRoRepository.UzytkownicyZaproszenia.Add(new UzytkownicyZaproszenia
                    {
                        Kid = userDTO.Kid,
                        Uid = userDTO.Id,
                        Rid = userDTO.Rid,
                        Footer = footer,
                        Header = header
                    });
                }

                scope.Complete();
            }
            catch (Exception e)
            {

                _logger.LogError(e, $"SetAdminUserInvitationData Rid: {userDTO.Rid}, kid: {userDTO.Kid}, Uid: {userDTO.Id}");
                scope.Dispose();

                throw;
            }
        }
    }

    public async Task AddMultiplePersons(List<AddMultiplePersonsDTO> data,UserDTO currentUser)
    {
        using(TransactionScope scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled)){
            try{
                // A null or empty list is rejected with NotFoundException before the client check.
                if(data == null || data.Count <= 0){
                    throw new NotFoundException("Brak danych");
                }
                
                if(!await _ralreRoRepository.RadyMiejskies.AnyAsync(x => x.Id == currentUser.Rid)){
                    throw new NotFoundException("Brak wskazanego klienta");
                }
                
                // All persons of the batch are written inside this one scope, so a failure on any
                // item discards the items written before it.
                await CreateContacts(data, currentUser);

                
                scope.Complete();
            }catch(Exception e){
                _logger.LogError(e, $"AddMultiplePersons Rid: {currentUser.Rid}, kid: {currentUser.Kid}, Uid: {currentUser.Id}");
                scope.Dispose();

                throw;
            }
        }
    }

    private async Task CreateContacts(List<AddMultiplePersonsDTO> data,UserDTO currentUser){
        try{
            // Every entry marked IsUser must carry an email, because createUserObject uses it as
            // the login; the check runs before any insert.
            IEnumerable<AddMultiplePersonsDTO> usersOnly = data.Where(x => x.IsUser);
            if(usersOnly.Count() > 0){
                if(usersOnly.Any(x => string.IsNullOrEmpty(x.Email))){
                    throw new NotFoundException("Nie wszyscy użytkownicy mają podany adres email");
                }
            }

            foreach(AddMultiplePersonsDTO item in data){
                // Every requested group must exist, be active and belong to the current cadence.
                // The counts must match, so duplicates fail. Example: Groups [3,3] returns one
                // row, 1 ≠ 2, and throws; an empty Groups list throws too.
                List<LudzieTypy> requestGroups = await _ralreRoRepository.LudzieTypies.Where(x => item.Groups.Contains(x.Id) && x.Kid == currentUser.Kid && x.Aktywny == true).ToListAsync();
                if(!requestGroups.Any() || requestGroups.Count() != item.Groups.Count){
                    throw new NotFoundException("Brak wskazanych grup u klienta");
                }
                Ludzie person = createPersonObject(item);
                await _ralreRoRepository.Ludzies.AddAsync(person);
                foreach(int group in item.Groups){
                    await _ralreRoRepository.LudzieWTypaches.AddAsync(new LudzieWTypach{
                        Lid = person.Id,
                        Tid = group
                    });
                }

                if(item.IsUser){
                    // The check passes the new person's own id, so only other people's accounts in
                    // the cadence count as taken.
                    if(!await CheckUserEmail(person.Id, item.Email, (int)currentUser.Kid)){
                        throw new ValidationException("Email");
                    }

                    Uzytkownicy user = createUserObject(person, currentUser);
                    await _ralreRoRepository.Uzytkownicies.AddAsync(user);
                }
            }

            // The stored procedure runs once after the whole batch, and only if at least one
            // account was created.
            if(data.Any(x => x.IsUser)){
                await _ralreRoRepository.UpdatePassResult.ExecuteStoredProcedure("aktualizuj_hasla_uzytkownikow");
            }
        }catch(Exception e){
            _logger.LogError(e, $"CreateContacts Rid: {currentUser.Rid}, kid: {currentUser.Kid}, Uid: {currentUser.Id}");
            throw;
        }
    }

    /// <summary>
    /// Builds an active person with empty strings for fields the import does not supply; a missing
    /// email becomes empty, and the phone keeps only its digits.
    /// </summary>
    public static Ludzie createPersonObject(AddMultiplePersonsDTO userDTO){
        return new Ludzie
        {
            Sid = 0,
            Aktywny = true,
            Email = userDTO.Email ?? string.Empty,
            Fax = string.Empty,
            Imie = userDTO.Name,
            ImportId = null,
            Waga = 1,
            KodPocztowy = string.Empty,
            MandatAktywny = true,
            Miasto = string.Empty,
            Nazwa = string.Empty,
            Nazwisko = userDTO.Surname,
            Oldid = 0,
            Olduid = 0,
            Pglos = false,
            Telefon = validatePhoneNumber(userDTO.Phonenumber) ?? String.Empty,
            Typ = 0,
            Tytul = string.Empty,
            Ulica = string.Empty,
            Utemp = false
        };
    }

    /// <summary>
    /// Login account of a person added through AddMultiplePersons: the e-mail (unique in the
    /// cadence, checked by the caller) is the login, and a generated password waits in HasloNew
    /// and Lpass for aktualizuj_hasla_uzytkownikow, as in AddUserLoginData.
    /// </summary>
    internal static Uzytkownicy createUserObject(Ludzie person, UserDTO currentUser){
        string password = StringExtenstions.GenerateCode(8);
        // Besides the 8-character password, each account gets a 6-character PinNowy and the same
        // feature flags as AddUserLoginData.
        return new Uzytkownicy
        {
            HasloNew = password,
            Lpass = password,
            LpassReset = DateTime.Now,
            Imie = person.Imie,
            Nazwisko = person.Nazwisko,
            Email = person.Email,
            Login = person.Email,
            Lid = person.Id,
            Rid = currentUser.Rid,
            Kid = currentUser.Kid,
            PinNowy = StringExtenstions.GenerateCode(6),
            Aktywny = true,
            WysylanieInterpelacji = true,
            Dyskusja = true,
            Import = true,
            Eksport = true
        };
    }

    /// <summary>
    /// Removes every non-digit character. Example: "(12) 345-678" gives "12345678". Null or empty
    /// input is returned as is, and createPersonObject turns null into an empty string.
    /// </summary>
    private static string? validatePhoneNumber(string phone){
        if(string.IsNullOrEmpty(phone)){
            return phone;
        }

        return Regex.Replace(phone, @"[^\d]", "").Trim().Replace(" ","");
    }

    private string removePolishLetters(string name)
    {
        byte[] tempBytes;
        tempBytes = Encoding.GetEncoding("ISO-8859-8").GetBytes(name);
        return Encoding.UTF8.GetString(tempBytes);
    }

    public async Task<string> GetUserQrCode(int userId, UserDTO currentUser)
    {
        // The QR code is returned only for an account of person userId in the current client and
        // cadence with Qrcodelogin set; otherwise NotFoundException.
        if (!await _ralreRoRepository.Uzytkownicies.AnyAsync(x => x.Lid == userId
            && x.Rid == currentUser.Rid
            && x.Kid == currentUser.Kid
            && x.Qrcodelogin == true
            ))
        {
            throw new NotFoundException();
        }

        return await _ralreRoRepository.Uzytkownicies.Where(x => x.Lid == userId
            && x.Rid == currentUser.Rid
            && x.Kid == currentUser.Kid
            && x.Qrcodelogin == true
            )
            .Select(x => x.Qrcode)
            .FirstOrDefaultAsync();
    }

    public async Task<List<PeopleDTO>> CheckContactExist(PeopleFormDTO request, UserDTO currentUser)
    {
        try
        {
            List<PeopleDTO> response = new List<PeopleDTO>();

            // Names match case-insensitively after trimming, among active accounts of the current
            // cadence and client. Example: " Ab " matches "ab".
            List<Uzytkownicy> findUser = await _ralreRoRepository.Uzytkownicies.Where(x => x.Imie.ToLower().Trim() == request.first_name.ToLower().Trim()
                && x.Nazwisko.ToLower().Trim() == request.last_name.ToLower().Trim()
                && x.Kid == currentUser.Kid
                && x.Rid == currentUser.Rid
                && x.Aktywny == true
                ).ToListAsync();

            if (findUser != null && findUser.Count > 0)
            {
                foreach(Uzytkownicy item in findUser)
                {
                    // Each match is reported by its person id (Lid), with groups from ByUser
                    // called with the person id and the account Id; no match gives an empty list.
                    response.Add(new PeopleDTO
                    {
                        first_name = item.Imie,
                        last_name = item.Nazwisko,
                        id = item.Lid,
                        groups = (await _ralreRoRepository.LudzieTypies.ByUser(item.Lid, item.Id)).Select(group => group.ToGroupDTO()).ToList()
                    });
                }
            }

            return response;
        }

        catch (Exception e)
        {
            _logger.LogError(e, "CheckContactExist");
            throw;
        }
    }
}
