/*
 * Signs the user in to the external system, then builds the login response. That response carries
 * the camera settings and camera types (also stored in the shared CameraData singleton), a cam
 * manager JWT made from configuration, the cadence token, the sessions and the vMix settings.
 * SetSession tells the external system which session was chosen and joins that session's real-time
 * group. LeaveSession leaves the group of whatever session id the credential manager reports at
 * that moment. Both session endpoints require the JWT; the two login endpoints do not.
 */
using ralrero.cammanager.Extensions;
using ralrero.cammanager.Models.Camera;
using ralrero.cammanager.Models.DTOs;
using ralrero.client.ResourceServices.Interfaces;
using ralrero.data.DTOs.AuthDTO;
using Microsoft.AspNetCore.Authorization;
using Microsoft.AspNetCore.Mvc;
using ralrero.client.Models.Settings;

namespace ralrero.cammanager.Controllers
{
    /// <summary>
    /// Logowanie do systemu zewnętrznego (przez ralrero.client) i wybór sesji. Błędy obsługuje ExceptionMiddleware.
    /// </summary>
    [ApiController]
    [Route("api/auth")]
    public class AuthController : ControllerBase
    {
        private readonly IeSesjaAuthService _authService;
        private readonly IeSesjaCameraSettingService _cameraSettingService;
        private readonly IeSesjaCameraTypeService _cameraTypeService;
        private readonly IeSesjaVmixService _vmixService;
        private readonly IeSesjaSessionService _sessionService;
        private readonly IeSesjaCadenceService _cadenceService;
        private readonly IeSesjaRealTime _realTime;
        private readonly IeSesjaCredentialManagerService _credentialManager;
        /// <summary>
        /// The singleton that AutomaticCameraService also reads, so whatever GetAuthResponse stores
        /// here is what automatic mode uses.
        /// </summary>
        private readonly CameraData _cameraData;
        private readonly IConfiguration _configuration;

        public AuthController(IeSesjaAuthService authService,
            IeSesjaCameraSettingService cameraSettingService,
            IeSesjaCameraTypeService cameraTypeService,
            IeSesjaVmixService vmixService,
            IeSesjaSessionService sessionService,
            IeSesjaCadenceService cadenceService,
            IeSesjaRealTime realTime,
            IeSesjaCredentialManagerService credentialManager,
            CameraData cameraData,
            IConfiguration configuration)
        {
            _authService = authService;
            _cameraSettingService = cameraSettingService;
            _cameraTypeService = cameraTypeService;
            _vmixService = vmixService;
            _sessionService = sessionService;
            _cadenceService = cadenceService;
            _realTime = realTime;
            _credentialManager = credentialManager;
            _cameraData = cameraData;
            _configuration = configuration;
        }

        [HttpPost("login")]
        public async Task<ralreRoCamManagerAuthResponseDTO> Login([FromBody] UserLoginDTO request)
        {
            // Login and LoginSSO differ only in how the external system signs in; both go through
            // GetAuthResponse, so they return the same fields.
            return await GetAuthResponse(await _authService.Login(request));
        }

        [HttpPost("login-sso")]
        public async Task<ralreRoCamManagerAuthResponseDTO> LoginSSO([FromBody] SsoTokenDTO request)
        {
            return await GetAuthResponse(await _authService.LoginSSO(request.Token));
        }

        /// <summary>
        /// Wybór sesji: dołączenie do jej grupy komunikacji w czasie rzeczywistym
        /// </summary>
        [Authorize]
        [HttpPost("session")]
        public async Task<ralreRoCamManagerAuthResponseDTO> SetSession([FromBody] SessionIdDTO request)
        {
            // The external system learns the session first, and only then is its real-time group
            // joined; if SetSessionId throws, no group is joined.
            await _authService.SetSessionId(request.SessionId);
            await _realTime.Connect(request.SessionId);

            // Only SessionId and CadenceToken are filled; the names, JWT, sessions and camera
            // lists stay at their defaults.
            return new ralreRoCamManagerAuthResponseDTO
            {
                SessionId = request.SessionId,
                CadenceToken = await _cadenceService.GetCadenceToken()
            };
        }

        /// <summary>
        /// Opuszczenie wybranej sesji
        /// </summary>
        [Authorize]
        [HttpDelete("session")]
        public async Task<IActionResult> LeaveSession()
        {
            // The client sends no id, so the group left is the session id held by the credential
            // manager; Disconnect accepts a null id.
            await _realTime.Disconnect(_credentialManager.GetSessionId());
            return NoContent();
        }

        /// <summary>
        /// Dane po zalogowaniu (z imieniem i nazwiskiem konta); kamery i ich typy trafiają też do CameraData
        /// </summary>
        private async Task<ralreRoCamManagerAuthResponseDTO> GetAuthResponse(UserIntegrationLoginDTO login)
        {
            // Both lists are read on every login and replace the earlier sets as a whole rather
            // than being merged.
            var cameraItems = await _cameraSettingService.GetAll();
            var cameraTypes = await _cameraTypeService.GetTypes();
            // A HashSet drops entries the DTO's equality treats as equal, so the stored count can
            // be lower than the fetched count.
            _cameraData.CameraItems = new HashSet<CameraItemDTO>(cameraItems);
            _cameraData.CameraTypes = new HashSet<CameraTypesDTO>(cameraTypes);

            // The token depends only on configuration and carries no user claims; the login DTO
            // supplies nothing but the first and last name.
            var (token, expirationDate) = _configuration.CreateJwtToken();

            // CameraItems and CameraTypes are the same set instances just stored in CameraData,
            // not copies.
            return new ralreRoCamManagerAuthResponseDTO
            {
                FirstName = login.FirstName,
                LastName = login.LastName,
                Token = token,
                ExpirationDate = expirationDate,
                CadenceToken = await _cadenceService.GetCadenceToken(),
                Sessions = await _sessionService.GetAllForIntegration(),
                vMixSettings = await _vmixService.GetvMixSettings(),
                CameraItems = _cameraData.CameraItems,
                CameraTypes = _cameraData.CameraTypes
            };
        }
    }
}
