/*
 * Maps the HTTP API that the integration client calls under /api. Two login routes are open. One
 * checks a login and password through IAuthService. The other checks an SSO token through
 * ITokenService and loads the account from the database. Both pass the account's identifiers to
 * IntegrationLogin, which issues a new integration token whose lifetime comes from
 * TokenLifeTimeSec. Each route in the authorized group takes the caller from the ClaimsPrincipal
 * through IntegrationAuthenticationHandler.CurrentUser, except get-camera-types, and forwards it
 * to a session, camera, microphone, user or cadence service; the SignalR hub is mapped last under
 * the same prefix.
 */
using System.Security.Claims;
using Microsoft.EntityFrameworkCore;
using ralrero.common.Exceptions;
using ralrero.data.DataAccess;
using ralrero.data.DTOs.AuthDTO;
using ralrero.data.DTOs.IntegrationDTO;
using ralrero.data.Services.Interfaces;

namespace ralrero.host
{
    /// <summary>
    /// Adresy API, które wywołuje ralrero.client (menedżer kamer), pod /api; poza logowaniem tylko
    /// z tokenem integracji.
    /// </summary>
    public static class IntegrationEndpoints
    {
        /// <summary>
        /// Prefix shared by the route group and the hub mapping, so changing it moves both the
        /// routes and the hub.
        /// </summary>
        public const string ApiPath = "/api";

        public static void MapIntegrationEndpoints(this WebApplication app)
        {
            // Routes added to this group get the /api prefix, but the group adds no authorization,
            // so the two login routes below stay reachable without a token.
            var api = app.MapGroup(ApiPath);

            // The body binds to UserLoginDTO; the other parameters are resolved from dependency
            // injection.
            api.MapPost("auth/integration-login", async (UserLoginDTO request, IAuthService authService, ITokenService tokenService, IConfiguration configuration) =>
            {
                UserLoginResponseDTO response;
                try
                {
                    // Only an UnauthorizeException is turned into 401 below; any other exception
                    // from Login propagates out of the handler.
                    response = await authService.Login(request);
                }
                catch (UnauthorizeException)
                {
                    return Results.Unauthorized();
                }

                // The access token that Login has just issued is decoded back into the account
                // instead of querying it again. The false argument is passed through unchanged,
                // and only Item2 of the result is kept.
                var user = tokenService.ValidateSimpleToken(response.access_token!, false).Item2;
                // Lid, Kid and Rid are unwrapped with .Value, so an account that lacks any of them
                // throws here instead of answering. This route has no session, so sessionId is
                // null.
                return Results.Ok(IntegrationLogin(tokenService, configuration, user.Id, user.Lid!.Value, user.Kid!.Value, user.Rid!.Value, null, response.user!.first_name!, response.user.last_name!));
            });

            api.MapPost("auth/integration-login-sso", async (IntegrtionSssoAuthDTO request, ITokenService tokenService, IConfiguration configuration, ralreroContext context) =>
            {
                // A missing token is validated as an empty string rather than null; the tuple
                // gives a validity flag and the decoded SSO data.
                var (valid, sso) = tokenService.ValidateSSOToken(request.Token ?? string.Empty);
                // The database is queried only when the token is valid, and without tracking
                // because the row is only read. An invalid token and an unknown Uid both leave
                // account null.
                var account = valid ? await context.Uzytkownicies.AsNoTracking().FirstOrDefaultAsync(user => user.Id == sso.Uid) : null;
                // Both failure cases end in the same 401.
                if (account == null)
                {
                    return Results.Unauthorized();
                }

                // Unlike the password route, Lid is passed as is while Kid and Rid are unwrapped.
                // The SSO token's SessionId is copied into the response.
                return Results.Ok(IntegrationLogin(tokenService, configuration, account.Id, account.Lid, account.Kid!.Value, account.Rid!.Value, sso.SessionId, account.Imie, account.Nazwisko));
            });

            // An empty prefix keeps these routes directly under /api. Every route mapped on this
            // group needs a caller authenticated by the default scheme that Program registers.
            var integration = api.MapGroup(string.Empty).RequireAuthorization();

            integration.MapGet("integration/sessions", (ClaimsPrincipal principal, ISessionService sessionService) =>
            {
                var user = IntegrationAuthenticationHandler.CurrentUser(principal);
                // MinValue and MaxValue pass the widest possible date range, so no date bound
                // narrows the result beyond Kid and Lid.
                return sessionService.GetAllSessionsForIntegration(user.Kid!.Value, user.Lid!.Value, DateTime.MinValue, DateTime.MaxValue);
            });
            // The path keeps the casing Session/sessions. The {id:int} constraint makes a
            // non-numeric id fail route matching instead of reaching the handler.
            integration.MapGet("Session/sessions/{id:int}", (int id, ClaimsPrincipal principal, ISessionService sessionService) =>
                sessionService.GetSessionById(id, IntegrationAuthenticationHandler.CurrentUser(principal)));

            // ToList materialises the sequence inside the handler, before the response is written.
            integration.MapGet("integration/camera/get-camera-configuration", (ClaimsPrincipal principal, ICameraService cameraService) =>
                cameraService.GetCamsWithConfiguration(IntegrationAuthenticationHandler.CurrentUser(principal)).ToList());
            integration.MapGet("integration/camera/get-camera/{kid:int}/{kpid:int}", (int kid, int kpid, ClaimsPrincipal principal, ICameraService cameraService) =>
                cameraService.GetCamera(IntegrationAuthenticationHandler.CurrentUser(principal), kid, kpid));
            // Add and update share AddCameraDTO as the body. Like every camera call here except
            // get-camera-types, they pass the caller first.
            integration.MapPost("integration/camera/add-camera", (AddCameraDTO camera, ClaimsPrincipal principal, ICameraService cameraService) =>
                cameraService.AddCamera(IntegrationAuthenticationHandler.CurrentUser(principal), camera));
            integration.MapPost("integration/camera/update-camera", (AddCameraDTO camera, ClaimsPrincipal principal, ICameraService cameraService) =>
                cameraService.UpdateCamera(IntegrationAuthenticationHandler.CurrentUser(principal), camera));
            // Delete uses the same kid/kpid path shape as get-camera, with the HTTP DELETE method.
            integration.MapDelete("integration/camera/delete-camera/{kid:int}/{kpid:int}", (int kid, int kpid, ClaimsPrincipal principal, ICameraService cameraService) =>
                cameraService.DeleteCamera(IntegrationAuthenticationHandler.CurrentUser(principal), kid, kpid));
            // This is the only route in the group that does not read the caller, but the group
            // still requires authentication for it.
            integration.MapGet("integration/camera/get-camera-types", (ICameraService cameraService) =>
                cameraService.GetCamsTypes().ToList());
            integration.MapGet("integration/camera/get-layout-data", (ClaimsPrincipal principal, ICameraService cameraService) =>
                cameraService.GetCameraLayoutData(IntegrationAuthenticationHandler.CurrentUser(principal)));

            // The vMix routes follow the camera pattern: get by caller, add and update with a
            // VmixDTO body, and delete by integer id.
            integration.MapGet("integration/camera/get-vmix", (ClaimsPrincipal principal, ICameraService cameraService) =>
                cameraService.GetVmix(IntegrationAuthenticationHandler.CurrentUser(principal)));
            integration.MapPost("integration/camera/add-vmix", (VmixDTO vmix, ClaimsPrincipal principal, ICameraService cameraService) =>
                cameraService.AddVmix(IntegrationAuthenticationHandler.CurrentUser(principal), vmix));
            integration.MapPost("integration/camera/update-vmix", (VmixDTO vmix, ClaimsPrincipal principal, ICameraService cameraService) =>
                cameraService.UpdateVmix(IntegrationAuthenticationHandler.CurrentUser(principal), vmix));
            integration.MapDelete("integration/camera/delete-vmix/{id:int}", (int id, ClaimsPrincipal principal, ICameraService cameraService) =>
                cameraService.DeleteVmix(IntegrationAuthenticationHandler.CurrentUser(principal), id));

            integration.MapGet("integration/microphone/get-user-mics", (ClaimsPrincipal principal, IMicrophoneService microphoneService) =>
                microphoneService.GetUsersMics(IntegrationAuthenticationHandler.CurrentUser(principal)).ToList());
            integration.MapGet("integration/user/get-user-integration", (ClaimsPrincipal principal, IUserService userService) =>
                userService.GetIntegrationUser(IntegrationAuthenticationHandler.CurrentUser(principal)).ToList());
            integration.MapGet("integration/others/cadence/get-token", (ClaimsPrincipal principal, ICadenceService cadenceService) =>
                cadenceService.GetTokenByUser(IntegrationAuthenticationHandler.CurrentUser(principal)));

            // The hub is mapped on app, not on the group, so the group's RequireAuthorization does
            // not reach it; the hub's own [Authorize] attribute applies instead. The full path is
            // /api/hubs/integration, while the login response reports only the Address part,
            // relative to /api.
            app.MapHub<IntegrationHub>(ApiPath + IntegrationHub.Address);
        }

        /// <summary>
        /// Odpowiedź logowania integracji: token integracji z TokenService, imię i nazwisko konta i adres huba.
        /// </summary>
        private static UserIntegrationLoginDTO IntegrationLogin(ITokenService tokenService, IConfiguration configuration, int uid, int lid, int kid, int rid, int? sessionId, string firstName, string lastName)
        {
            // TokenLifeTimeSec is read at every login. A missing key gives 0, which makes the
            // token expire at the moment it is issued; a value of 3600 gives UtcNow plus one hour.
            var expirationDate = DateTime.UtcNow.AddSeconds(configuration.GetValue<int>("TokenLifeTimeSec"));
            // CreateSimpleToken takes kid, rid, uid and lid in that order, which differs from this
            // method's parameter order of uid, lid, kid and rid. The final true is passed through
            // unchanged. HubAddress carries the relative Address without /api.
            return new UserIntegrationLoginDTO
            {
                Token = tokenService.CreateSimpleToken(kid, rid, uid, lid, expirationDate, true),
                Kid = kid,
                Rid = rid,
                SessionId = sessionId,
                HubAddress = IntegrationHub.Address,
                FirstName = firstName,
                LastName = lastName
            };
        }
    }
}
