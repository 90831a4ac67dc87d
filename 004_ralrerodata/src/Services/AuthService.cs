/*
 * Signs users in by login and password, by an MWC single sign-on token, or by PIN unlock, and
 * builds the login response the client receives. Password and PIN checks run stored procedures
 * through the repository. Profile data is read from the Uzytkownicy, Ludzie and RadyMiejskie sets.
 * Each successful login or refresh writes an auth cookie holding a full user token and also
 * returns a separate bearer access token. Both tokens take their lifetime from the
 * TokenLifeTimeSec setting. Public methods log any exception and rethrow it unchanged, so callers
 * still see the original error type.
 */
using ralrero.common;
using ralrero.common.Exceptions;
using ralrero.common.Helpers.Interface;
using ralrero.common.Helpers.Interfaces;
using ralrero.common.Services.Interfaces;
using ralrero.data.DTOs.AuthDTO;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.SettingsDTO;
using ralrero.data.DTOs.UserDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using ralrero.infrastructure.Adfs.Models;
using ralrero.infrastructure.Adfs.ResourceServices.Interfaces;
using FluentValidation;
using FluentValidation.Results;
using Microsoft.AspNetCore.Http;
using Microsoft.AspNetCore.StaticFiles;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;
using Newtonsoft.Json;
using System.IdentityModel.Tokens.Jwt;
using System.Security.Claims;
using System.Text.RegularExpressions;

namespace ralrero.data.Services;

/// <summary>
/// Uses _ralreRoRepository and _configuration, which the base class holds, alongside the injected
/// services stored below.
/// </summary>
public sealed class AuthService : BaseService, IAuthService
{
    /// <summary>
    /// Stored procedure that checks a login and password pair; Login and ValidateCurrentUser both
    /// call it.
    /// </summary>
    private const string LoginProcedureName = "zaloguj_new";
    /// <summary>
    /// Value a procedure's wynik column must hold for success; every check compares it without
    /// regard to case.
    /// </summary>
    private const string ProcedureSuccessResult = "ok";
    /// <summary>
    /// Login for which GetUserPrivileges sets the mwc privilege; the match is exact and
    /// case-sensitive.
    /// </summary>
    private const string MWCLogin = "mm";
    private const string UserAgentHeaderName = "User-Agent";
    private readonly ILogger<AuthService> _logger;
    private readonly ITokenService _tokenService;
    private readonly IClientSettingsService _clientSettingsService;
    private readonly IAccountService _accountService;
    private readonly IUserSettingsService _userSettingsService;
    private readonly IAdfsAuthResourceService _adfsAuthResourceService;
    private readonly ICookieManager _cookieManager;
    private readonly IFileHelper _fileHelper;
    private readonly IValidator<MwcSsoTokenRequestDTO> _mwcSsoTokenRequestValidator;
    private readonly IHttpContextAccessor _contextAccessor;

    public AuthService(ILogger<AuthService> logger,
        IeSesjaRepository ralreRoRepository,
        IConfiguration configuration,
        IExecutionTimeMeasure measure,
        ITokenService tokenService,
        ICookieManager cookieManager,
        IFileHelper fileHelper,
        IClientSettingsService clientSettingsService,
        IHttpContextAccessor contextAccessor,
        IAccountService accountService,
        IUserSettingsService userSettingsService,
        IAdfsAuthResourceService adfsAuthResourceService,
        IValidator<MwcSsoTokenRequestDTO> mwcSsoTokenRequestValidator) : base(ralreRoRepository, configuration, measure)
    {
        _logger = logger;
        _tokenService = tokenService;
        _cookieManager = cookieManager;
        _fileHelper = fileHelper;
        _clientSettingsService = clientSettingsService;
        _contextAccessor = contextAccessor;
        _accountService = accountService;
        _userSettingsService = userSettingsService;
        _adfsAuthResourceService = adfsAuthResourceService;
        _mwcSsoTokenRequestValidator = mwcSsoTokenRequestValidator;
    }

    public async Task<UserLoginResponseDTO> Login(UserLoginDTO request)
    {
        try
        {
            var user = await GetUserByLogin(request.Login);

            if (user is null || !user.Zarzadzanie)
            {
                throw new UnauthorizeException();
            }

            // The password is checked only here, by the procedure. The earlier lookup only proves
            // that the login exists and has management rights.
            var procedureUserResult = _ralreRoRepository.ZalogujResult.ExecuteStoredProcedure(LoginProcedureName, [request.Login, request.Password]).AsEnumerable();

            // Zero rows or several rows both mean the credentials were not accepted.
            if (procedureUserResult.Count() != 1)
            {
                throw new UnauthorizeException();
            }

            var procedureUser = procedureUserResult.Single();

            // A row whose wynik is anything other than "ok" in any casing, for example an error
            // text, is a failed login.
            if (procedureUser is null || !procedureUser.wynik.Equals(ProcedureSuccessResult, StringComparison.OrdinalIgnoreCase))
            {
                throw new UnauthorizeException();
            }

            var userPrivileges = await GetUserPrivileges(user, request.Login);

            if (procedureUser.rid is null)
            {
                throw new ArgumentNullException(nameof(procedureUser.rid));
            }

            // Modules come from the council id the procedure returned, while the cookie token
            // copies Rid from the user row.
            var modules = await GetUserModulesByCouncilId(procedureUser.rid.Value);
            var userToToken = PrepareUserToToken(user, userPrivileges, modules);
            var token = _tokenService.CreateToken(userToToken);
            // With TokenLifeTimeSec = 3600, the access token is valid until one hour after this
            // moment in UTC.
            var maxValidSessionDate = DateTime.UtcNow.AddSeconds(_configuration.GetValue<int>("TokenLifeTimeSec"));
            // Item1 and Item2 from CreateToken are passed straight to the cookie manager; the
            // cookie must be set before the response is built.
            _cookieManager.SetAuthCookie(token.Item1, token.Item2);
            // The last argument is false here, as it is in RefreshToken and MwcSsoLogin.
            var accessToken = _tokenService.CreateSimpleToken(procedureUser.kid.Value, procedureUser.rid.Value, user.Id, user.Lid, maxValidSessionDate, false);

            return await GetUserLoginReponse(user, accessToken, userPrivileges, modules);
        }
        catch (Exception ex)
        {
            // The login is logged but never the password, and the exception is rethrown so callers
            // still see UnauthorizeException or ArgumentNullException.
            _logger.LogError(ex, $"Cannot authorize user {request.Login}");
            throw;
        }
    }

    public async Task<bool> UnlockApplication(string pin, UserDTO currentUser)
    {
        try
        {
            // The procedure receives the PIN, the user id and the Kid. Kid.Value throws
            // InvalidOperationException when the current user has no Kid.
            var spWynik = await _ralreRoRepository.ZalogujPin.ExecuteStoredProcedure("zaloguj_pin_new", [pin, currentUser.Id, currentUser.Kid.Value]).ToListAsync();
            // No row gives false. More than one row makes SingleOrDefault throw, which is logged
            // and rethrown. The wynik is lower-cased before it is compared with "ok".
            return spWynik.SingleOrDefault()?.wynik.ToLowerInvariant().Equals(ProcedureSuccessResult) ?? false;
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, "Nie udało się zweryfikować użytkownika po PINie");
            throw;
        }
    }

    public async Task<bool> ValidateCurrentUser(string login, string password)
    {
        // Runs the same procedure as Login, but issues no token and sets no cookie.
        var procedureUser = await _ralreRoRepository.ZalogujResult.ExecuteStoredProcedure(LoginProcedureName, [login, password]).ToListAsync();

        // Single throws when the procedure returns zero or several rows. There is no catch here,
        // so that exception reaches the caller unlogged.
        return procedureUser.Single().wynik.Equals(ProcedureSuccessResult, StringComparison.OrdinalIgnoreCase);
    }

    public bool ValidatePassword(string password, string confirmPassword)
    {
        // minimum 8 znaków.
        if (password.Length < 8) return false;

        //Password mismatch
        if (password != confirmPassword) return false;

        // blank spaces
        if (password.Any(char.IsWhiteSpace)) return false;

        // bez polskich znaków.
        var regex = new Regex("^[a-z0-9#?!@$^&*()-]+$", RegexOptions.IgnoreCase);
        // Worked case: "Abcdef1!" with a matching confirmation passes every check. "Zażółć12"
        // fails the regex, and "abc 12345" fails the whitespace check. The class allows only ASCII
        // letters in any case, digits and the listed symbols, with the trailing hyphen taken
        // literally.
        return regex.IsMatch(password);
    }

    private async Task<Uzytkownicy> GetUserByLogin(string login)
    {
        // Rows with a null or empty Login never match, even when the requested login is empty.
        var users = _ralreRoRepository.Uzytkownicies.Where(user => !string.IsNullOrEmpty(user.Login) && user.Login.Equals(login));

        // An unknown login and a duplicated login both end as UnauthorizeException, so the caller
        // cannot tell the two apart. Counting and then fetching runs two database queries.
        if (await users.CountAsync() != 1)
        {
            throw new UnauthorizeException();
        }

        return await users.SingleAsync();
    }

    private async Task<ModuleDTO> GetUserModulesByCouncilId(int councilId)
    {
        var cityCouncils = _ralreRoRepository.RadyMiejskies.Where(council => council.Id == councilId);

        // The council must exist exactly once; otherwise the login is rejected.
        if (await cityCouncils.CountAsync() != 1)
        {
            throw new UnauthorizeException();
        }

        var cameraPositoins = _ralreRoRepository.KameraPozycje.Where(cameraPosition => cameraPosition.CouncilId == councilId);

        var cityCouncil = await cityCouncils.SingleAsync();

        // Cam and Pm are derived, while the other flags are copied from the council. Example: a
        // council with three camera rows and an empty Domena gives Cam = 1 and Pm = 0.
        var modules = new ModuleDTO
        {
            S = cityCouncil.Sms,
            G = cityCouncil.Glosowanie,
            Cam = (short) (await cameraPositoins.CountAsync() > 0 ? 1 : 0),
            Inf = cityCouncil.Informator,
            Int = cityCouncil.Interpelacje,
            Pm = (short) (!string.IsNullOrEmpty(cityCouncil.Domena) ? 1 : 0),
            D = cityCouncil.Dyskusja,
            Bip = cityCouncil.Biplo
        };

        return modules;
    }

    private async Task<PrivilegesDTO> GetUserPrivileges(Uzytkownicy user, string login)
    {
        // Builds the object without any I/O; Task.FromResult only fits the async signature.
        return await Task.FromResult(new PrivilegesDTO
        {
            import = user.Import,
            informator = user.Informator,
            wysylanie_interpelacji = user.WysylanieInterpelacji,
            odbieranie_plikow = user.OdbieraniePlikow,
            advocem = user.Advocem,
            eksport = user.Eksport,
            komisje = user.Komisje,
            komunikator = user.Komunikator,
            przewodniczacy = user.Przewodniczacy,
            zarzadzanie_kontaktami = user.ZarzadzanieKontaktami,
            sesje = user.Sesje,
            uprawnienia = user.Uprawnienia,
            wysylanie_plikow = user.WysylaniePlikow,
            zarzadzanie = user.Zarzadzanie,
            zarzadzanie_interpelacjami = user.ZarzadzanieInterpelacjami,
            mwc = login.Equals(MWCLogin) ? true : false
        });
    }

    /// <summary>
    /// Must run inside an HTTP request. The IP and User-Agent are read from the current HttpContext
    /// and are embedded in the cookie token.
    /// </summary>
    private UserDTO PrepareUserToToken(Uzytkownicy user, PrivilegesDTO privileges, ModuleDTO modules)
    {
        return new UserDTO
        {
            Id = user.Id,
            Kid = user.Kid,
            Rid = user.Rid,
            Lid = user.Lid,
            LoggedByAdfs = false,
            LastLoginDate = user.OstatnieLogowanie,
            Name = $"{user.Imie} {user.Nazwisko}",
            Modules = modules,
            Privileges = privileges,
            Ip = _contextAccessor.HttpContext.Request.HttpContext.Connection.RemoteIpAddress.ToString(),
            UserAgent = _contextAccessor.HttpContext.Request.Headers[UserAgentHeaderName].ToString()
        };
    }

    /// <summary>
    /// Shared by Login and MwcSsoLogin. Values that may be missing fall back to empty strings or
    /// default DTOs, so the response fields are filled even when a value is absent.
    /// </summary>
    private async Task<UserLoginResponseDTO> GetUserLoginReponse(Uzytkownicy user, string accessToken, PrivilegesDTO privileges, ModuleDTO modules)
    {
        var response = new UserLoginResponseDTO()
        {
            token_type = "bearer",
            expires_in = _configuration.GetValue<int>("TokenLifeTimeSec"),
            access_token = accessToken,
            user = new UserLoginDataDTO()
            {
                id = user.Lid,
                first_name = user.Imie ?? string.Empty,
                last_name = user.Nazwisko ?? string.Empty,
                email = user.Email ?? string.Empty,
                avatar = $"https://ssl.portal.example/users/{user.Lid}.jpg{_fileHelper.GetRandomVersionImageForUrlRefresh()}",
                groups = GetUserGroups(user.Lid),
                client_name = user.Rid != null ? await GetClientName(user.Rid.Value) : string.Empty
            },
            clientSettings = user.Kid != null ? await _clientSettingsService.GetClientSettings(user.Kid.Value) : new ClientSettingsDTO(),
            userAccountSettings = user.Kid != null ? await _userSettingsService.GetUserSettings(user.Kid.Value, user.Id) : new UserSettingsDTO(),
            accountErrors = await _accountService.GetAccountErrors(user.Lid, user.Id)
        };

        response.modules = modules;
        response.priv = privileges;
        response.accountSettings = new UserLoginAccountSettingsDTO
        {
            autolockEnable = user.AutolockEnable,
            autolockInterval = user.AutolockInterval
        };


        // GetClientLogo blocks on an async call; a missing logo or image gives an empty string.
        response.ClientLogo = user.Kid.HasValue ? GetClientLogo(user.Kid.Value) : string.Empty;

        return response;
    }

    private IEnumerable<int?> GetUserGroups(int personId)
    {
        // Returns the query without running it; the group ids are read when the result is
        // enumerated, for example during serialization.
        return _ralreRoRepository.LudzieWTypaches.Where(userGroup => userGroup.Lid == personId).Select(userGroup => userGroup.Tid);
    }

    private async Task<string> GetClientName(int councilId)
    {
        // A missing council or a null name both give an empty string.
        return await _ralreRoRepository.RadyMiejskies.Where(council => council.Id == councilId).Select(council => council.Nazwa).FirstOrDefaultAsync() ?? string.Empty;
    }

    private string GetClientLogo(int cadenceId)
    {
        return _clientSettingsService.GetLogoClientImageForPublic(cadenceId).GetAwaiter().GetResult()?.Image ?? string.Empty;
    }

    public async Task Logout(UserDTO currentUser, string schema)
    {
        try
        {
            // Only ADFS sessions need the external sign-out; every other session just has its
            // cookie removed.
            if (currentUser.LoggedByAdfs.GetValueOrDefault())
            {
                _logger.LogTrace("Logout user logger by Adfs service");

                var users = _ralreRoRepository.Uzytkownicies.Where(user => user.Id == currentUser.Id);

                // Zero or several matching users both throw and end in the catch below.
                if (await users.CountAsync() != 1)
                {
                    throw new Exception("Too many users");
                }

                var login = await users.Select(user => user.Login).SingleAsync();

                if (string.IsNullOrEmpty(login))
                {
                    throw new Exception("Missing login");
                }

                // A failed ADFS sign-out is only logged as a warning and does not stop the cookie
                // from being removed.
                if (!await _adfsAuthResourceService.SignOut(new AdfsLogout { Login = login, Schema = schema }))
                {
                    _logger.LogWarning("Cannot log out user by adfs");
                }
            }

            // Reached by both paths unless an exception was thrown earlier, in which case the
            // cookie stays in place.
            _cookieManager.RemoveAuthCookie();
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, "Cannot logout user");
            throw;
        }
    }

    public async Task<UserLoginResponseRefreshDTO> RefreshToken(UserDTO currentUser)
    {
        try
        {
            // Builds the new cookie token from the claims already on the current user; nothing is
            // read again from the database.
            var token = _tokenService.CreateToken(currentUser);
            var maxValidSessionDate = DateTime.UtcNow.AddSeconds(_configuration.GetValue<int>("TokenLifeTimeSec"));
            // Uses UpdateAuthCookie rather than SetAuthCookie, because a cookie should already
            // exist.
            _cookieManager.UpdateAuthCookie(token.Item1, token.Item2);
            // Kid, Rid and Lid must all be set; .Value on a null one throws
            // InvalidOperationException, which is logged.
            var accessToken = _tokenService.CreateSimpleToken(currentUser.Kid.Value, currentUser.Rid.Value, currentUser.Id, currentUser.Lid.Value, maxValidSessionDate, false);

            return await Task.FromResult(new UserLoginResponseRefreshDTO
            {
                token_type = "bearer",
                access_token = accessToken,
                expires_in = _configuration.GetValue<int>("TokenLifeTimeSec"),
            });
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, "Cannot refresh access token");
            throw;
        }
    }

    public async Task<UserLoginResponseDTO> Me(string accessToken, UserDTO currentUser)
    {
        try
        {
            // SingleAsync throws when the person or the user row is missing or duplicated, so Me
            // fails instead of returning partial data.
            var person = await _ralreRoRepository.Ludzies.SingleAsync(person => person.Id == currentUser.Lid);
            var user = await _ralreRoRepository.Uzytkownicies.SingleAsync(user => user.Id == currentUser.Id);

            var response = new UserLoginResponseDTO()
            {
                token_type = "bearer",
                expires_in = Convert.ToInt32((currentUser.ValidTo.Value - DateTime.Now.ToUniversalTime()).TotalSeconds),
                access_token = accessToken,
                user = new UserLoginDataDTO()
                {
                    id = currentUser.Lid.GetValueOrDefault(),
                    first_name = person.Imie ?? string.Empty,
                    last_name = person.Nazwisko ?? string.Empty,
                    email = person.Email ?? string.Empty,
                    avatar = $"https://ssl.portal.example/users/{currentUser.Lid}.jpg{_fileHelper.GetRandomVersionImageForUrlRefresh()}",
                    groups = currentUser.Lid != null ? GetUserGroups(currentUser.Lid.Value) : Enumerable.Empty<int?>(),
                    client_name = currentUser.Rid != null ? await GetClientName(currentUser.Rid.Value) : string.Empty
                },
                clientSettings = currentUser.Kid != null ? await _clientSettingsService.GetClientSettings(currentUser.Kid.Value) : new ClientSettingsDTO(),
                userAccountSettings = currentUser.Kid != null ? await _userSettingsService.GetUserSettings(currentUser.Kid.Value, currentUser.Id) : new UserSettingsDTO(),
                accountErrors = currentUser.Lid != null ? await _accountService.GetAccountErrors(currentUser.Lid.Value, currentUser.Id) : Enumerable.Empty<UserAccountErrorDTO>()
            };

            // Modules and privileges come from the token claims, not the database, so they stay as
            // they were at login.
            response.modules = currentUser.Modules ?? new ModuleDTO();
            response.priv = currentUser.Privileges ?? new PrivilegesDTO();
            response.accountSettings = new UserLoginAccountSettingsDTO
            {
                autolockEnable = user.AutolockEnable,
                autolockInterval = user.AutolockInterval
            };

            // Unlike the Lid-based fields above, the account settings come from the Uzytkownicy
            // row loaded at the start of this method.
            response.ClientLogo = currentUser.Kid != null ? GetClientLogo(currentUser.Kid.Value) : string.Empty;

            return response;
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, "Me");
            throw;
        }
    }

    public async Task<string> GetMwcSsoToken(MwcSsoTokenRequestDTO request)
    {
        try
        {
            // Throws FluentValidation's ValidationException, which the first catch formats.
            await _mwcSsoTokenRequestValidator.ValidateAndThrowAsync(request);

            // The user must match both the code and the person, and must have management rights
            // and be active. Exactly one such row is required.
            var users = _ralreRoRepository.Uzytkownicies.Where(user => user.Kod.Equals(request.UserToken) && user.Lid == request.PersonId && user.Zarzadzanie == true && user.Aktywny == true);

            if (await users.CountAsync() != 1)
            {
                throw new NotFoundException("Cannot find user with given data");
            }

            var people = _ralreRoRepository.Ludzies.Where(person => person.Id == request.PersonId && person.Aktywny == true);

            if (await people.CountAsync() != 1)
            {
                throw new NotFoundException("Cannot find person with given data");
            }

            // The null checks cannot fire after the counts above succeeded; they only satisfy the
            // non-null parameter types.
            var token = _tokenService.CreateMWCSSOToken(await users.FirstOrDefaultAsync() ?? throw new ArgumentNullException(), await people.FirstOrDefaultAsync() ?? throw new ArgumentNullException(), request);

            // Returns the token appended directly to the configured base URL, with no separator
            // added.
            return _configuration.GetValue<string>("Mwc:AuthUrl") + token;
        }
        catch (ValidationException ex)
        {
            // Each failure becomes "Property -> Message", and the pairs are joined with commas
            // into one log line.
            var errors = ex.Errors.Select(item => $"{item.PropertyName} -> {item.ErrorMessage}");
            _logger.LogError(ex, $"{nameof(GetMwcSsoToken)}({nameof(request)}={request}) validation error: {string.Join(",", errors)}");
            throw;
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, $"{nameof(GetMwcSsoToken)}({nameof(request)}={request})");
            throw;
        }
    }

    public async Task<UserLoginResponseDTO> MwcSsoLogin(MwcInternalSsoTokenRequestDTO request)
    {
        try
        {
            // A null request or an empty token is turned into a ValidationException, so it is
            // logged by the same catch as validator errors.
            if (request == null || string.IsNullOrEmpty(request.Token))
            {
                throw new ValidationException(new List<ValidationFailure>()
                {
                    new ValidationFailure()
                    {
                        // AttemptedValue holds the request itself, which may be null.
                        AttemptedValue = request,
                        ErrorCode = "Missing token",
                        ErrorMessage = "Request token should not be emtpy",
                        PropertyName = nameof(request)
                    }
                });
            }

            // The parsed token supplies the login and the user code; the user row must still exist
            // exactly once.
            var data = _tokenService.ParseMWCSSOToken(request.Token);
            var user = await GetUserByLogin(data.Login);

            // The code is compared with ordinal, case-sensitive equality; a mismatch rejects the
            // token.
            if (!user.Kod.Equals(data.UserToken))
            {
                throw new UnauthorizeException();
            }

            var userPrivileges = await GetUserPrivileges(user, data.Login);

            if (user.Rid == null)
            {
                throw new ArgumentNullException(nameof(user.Rid));
            }

            // This path reads Rid and Kid from the user row, while Login takes them from the
            // procedure result.
            var modules = await GetUserModulesByCouncilId(user.Rid.GetValueOrDefault());
            var userToToken = PrepareUserToToken(user, userPrivileges, modules);
            var token = _tokenService.CreateToken(userToToken);
            var maxValidSessionDate = DateTime.UtcNow.AddSeconds(_configuration.GetValue<int>("TokenLifeTimeSec"));
            // The cookie is written before the Kid check below, so a user without a Kid gets a
            // cookie and then an exception.
            _cookieManager.SetAuthCookie(token.Item1, token.Item2);

            if (user.Kid == null)
            {
                throw new ArgumentNullException(nameof(user.Kid));
            }

            if (user.Rid == null)
            {
                throw new ArgumentNullException(nameof(user.Rid));
            }

            // No password is checked on this path; the parsed token and the matching code are the
            // only proof of identity.
            var accessToken = _tokenService.CreateSimpleToken(user.Kid.GetValueOrDefault(), user.Rid.GetValueOrDefault(), user.Id, user.Lid, maxValidSessionDate, false);
            return await GetUserLoginReponse(user, accessToken, userPrivileges, modules);
        }
        catch (ValidationException ex)
        {
            var errors = ex.Errors.Select(item => $"{item.PropertyName} -> {item.ErrorMessage}");
            // Log entries here carry the name GetMwcSsoToken and use the same format as in that
            // method.
            _logger.LogError(ex, $"{nameof(GetMwcSsoToken)}({nameof(request)}={request}) validation error: {string.Join(",", errors)}");
            throw;
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, $"{nameof(GetMwcSsoToken)}({nameof(request)}={request})");
            throw;
        }
    }
}
