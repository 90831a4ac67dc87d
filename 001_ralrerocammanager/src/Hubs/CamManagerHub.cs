/*
 * Exposes a SignalR hub through which clients drive ONVIF PTZ cameras and switch the control mode.
 * Each camera command follows the same path. Blank connection settings are filled from
 * configuration, the DTO is validated (throwing on failure) and mapped to VisCameraParametrize. A
 * short-lived PTZ component is then created, given one command and disposed. Failures are logged
 * with the camera's IP address and passed to EmitError, which broadcasts only validation messages.
 * CallPosition also records the camera in CameraData and sets the overlay through the overlay
 * library.
 */
using AutoMapper;
using ralrero.cammanager.Enums;
using ralrero.cammanager.Extensions;
using ralrero.cammanager.Hubs.Interfaces;
using ralrero.cammanager.Models.Camera;
using ralrero.client.Models.Settings;
using FluentValidation;
using Microsoft.AspNetCore.SignalR;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;
using vMix.Library.Interface;
using Vissonic.CameraLibraryOnvif.Interface;
using Vissonic.CameraLibraryOnvif.Models;

namespace ralrero.cammanager.Hubs
{
    /// <summary>
    /// SignalR creates a hub instance per invocation, so these fields hold only injected services.
    /// Anything that must outlive one call is written to CameraData.
    /// </summary>
    public class CamManagerHub : Hub<ICamManagerSenderHub>, ICameraPTZHub, ICameraModeHub
    {
        private readonly ILogger<CamManagerHub> _logger;
        private readonly IVissonicCameraOnvif _cameraOnvif;
        /// <summary>
        /// Holds ControlMode and CurrentManualCamera. SetAutomaticMode, SetManualMode and
        /// CallPosition write to it, and it is the only state these methods change beyond a single
        /// call.
        /// </summary>
        private readonly CameraData _cameraData;
        private readonly IMapper _mapper;
        private readonly IValidator<CameraItemDTO> _cameraItemValidator;
        private readonly IvMixLibraryOverlay _vMixOverlay;
        private readonly IConfiguration _configuration;

        public CamManagerHub(ILogger<CamManagerHub> logger,
            IVissonicCameraOnvif cameraOnvif,
            CameraData cameraData,
            IMapper mapper,
            IValidator<CameraItemDTO> cameraItemValidator,
            IvMixLibraryOverlay vMixOverlay, 
            IConfiguration configuration)
        {
            _logger = logger;
            _cameraOnvif = cameraOnvif;
            _cameraData = cameraData;
            _mapper = mapper;
            _cameraItemValidator = cameraItemValidator;
            _vMixOverlay = vMixOverlay;
            _configuration = configuration;
        }

        /// <summary>
        /// Only an exception whose runtime type is exactly ValidationException reaches clients.
        /// Subclasses and every other exception are logged by the calling method and produce no
        /// client message; one example is the ArgumentNullException for a null overlay in
        /// CallPosition.
        /// </summary>
        private async Task EmitError(Exception exception)
        {
            try
            {
                if (exception.GetType() == typeof(ValidationException))
                {
                    var validationException = exception as ValidationException;

                    if (validationException is null)
                    {
                        await Clients.All.ErrorOccur("Nieznany bład");
                        return;
                    }

                    // Each validation failure contributes its message; for example, failures "A"
                    // and "B" become "A", Environment.NewLine, "B" in one string.
                    var errorMessages = validationException.Errors.Select(error => error.ErrorMessage);

                    var message = string.Join(Environment.NewLine, errorMessages);
                    // The message goes to Clients.All, not just the caller, so every connected
                    // client sees validation errors caused by any one client.
                    await Clients.All.ErrorOccur(message ?? "Nieznany błąd");
                }
            }
            catch (Exception ex)
            {
                // A failure while notifying clients is logged and swallowed, so the hub method
                // that called EmitError still completes without throwing.
                _logger.LogError(ex, nameof(EmitError));
            }
        }

        /// <summary>
        /// Recalls preset number position on the camera, then sets the overlay named by the DTO.
        /// Unlike the other movement methods, it also records the camera as the current manual
        /// camera.
        /// </summary>
        public async Task CallPosition(CameraItemDTO camera, int position)
        {
            try
            {
                // Defaults are filled before validation, so a client may omit Timeout,
                // Mediaprofile or Port and still pass, provided configuration supplies them.
                camera = camera.AttachDefaultSettings(_configuration);
                // On failure this throws ValidationException, which skips the camera call entirely
                // and is broadcast by EmitError.
                await _cameraItemValidator.ValidateAndThrowAsync(camera);

                VisCameraParametrize cameraParametrize = _mapper.Map<VisCameraParametrize>(camera);
                // The camera is stored before it is contacted, so CurrentManualCamera changes even
                // if the component call or the overlay step then fails.
                _cameraData.CurrentManualCamera = camera;

                // The await using disposes the component when the block ends, so each hub call
                // creates and releases its own component.
                await using (var component = _cameraOnvif.CreateComponnet<Vissonic.CameraLibraryOnvif.Components.VisPTZComponent>(cameraParametrize))
                {

                    ArgumentNullException.ThrowIfNull(component);

                    component?.CallPosition(position);
                }

                // The overlay step runs after the PTZ block. A null Overlay therefore throws after
                // the position command was already issued, and that exception is only logged.
                _ = await _vMixOverlay.SetCurrentOverlay(camera.Overlay ?? throw new ArgumentNullException(nameof(camera.Overlay)));
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, $"{nameof(CallPosition)}({camera.IpAddress})");
                await EmitError(ex);
            }
        }

        /// <summary>
        /// Uses the same pipeline as CallPosition but neither records the camera nor touches the
        /// overlay. MoveHome through ZoomStop repeat this body and differ only in the component
        /// command, so a change to the pipeline must be made in each of them.
        /// </summary>
        public async Task MoveDown(CameraItemDTO camera)
        {
            try
            {
                camera = camera.AttachDefaultSettings(_configuration);
                await _cameraItemValidator.ValidateAndThrowAsync(camera);

                VisCameraParametrize cameraParametrize = _mapper.Map<VisCameraParametrize>(camera);

                await using (var component = _cameraOnvif.CreateComponnet<Vissonic.CameraLibraryOnvif.Components.VisPTZComponent>(cameraParametrize))
                {

                    ArgumentNullException.ThrowIfNull(component);

                    // A null component is reported by the line above as ArgumentNullException,
                    // which is logged but not sent to clients.
                    await component.MoveDown();
                }
            }
            catch (Exception ex)
            {
                // If the assignment above already ran, camera here is the DTO with defaults
                // attached.
                _logger.LogError(ex, $"{nameof(MoveDown)}({camera.IpAddress})");
                await EmitError(ex);
            }
        }

        /// <summary>
        /// Sends the camera to its home position through a new component, using the same validation
        /// and error handling as MoveDown.
        /// </summary>
        public async Task MoveHome(CameraItemDTO camera)
        {
            try
            {
                camera = camera.AttachDefaultSettings(_configuration);
                await _cameraItemValidator.ValidateAndThrowAsync(camera);

                VisCameraParametrize cameraParametrize = _mapper.Map<VisCameraParametrize>(camera);

                await using (var component = _cameraOnvif.CreateComponnet<Vissonic.CameraLibraryOnvif.Components.VisPTZComponent>(cameraParametrize))
                {

                    ArgumentNullException.ThrowIfNull(component);

                    await component.MoveHome();
                }
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, $"{nameof(MoveHome)}({camera.IpAddress})");
                await EmitError(ex);
            }
        }

        /// <summary>
        /// Issues the left pan command; only the component call differs from MoveDown.
        /// </summary>
        public async Task MoveLeft(CameraItemDTO camera)
        {
            try
            {
                camera = camera.AttachDefaultSettings(_configuration);
                await _cameraItemValidator.ValidateAndThrowAsync(camera);

                VisCameraParametrize cameraParametrize = _mapper.Map<VisCameraParametrize>(camera);

                await using (var component = _cameraOnvif.CreateComponnet<Vissonic.CameraLibraryOnvif.Components.VisPTZComponent>(cameraParametrize))
                {

                    ArgumentNullException.ThrowIfNull(component);

                    await component.MoveLeft();
                }
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, $"{nameof(MoveLeft)}({camera.IpAddress})");
                await EmitError(ex);
            }
        }

        /// <summary>
        /// Issues the right pan command; only the component call differs from MoveDown.
        /// </summary>
        public async Task MoveRight(CameraItemDTO camera)
        {
            try
            {
                camera = camera.AttachDefaultSettings(_configuration);
                await _cameraItemValidator.ValidateAndThrowAsync(camera);

                VisCameraParametrize cameraParametrize = _mapper.Map<VisCameraParametrize>(camera);

                await using (var component = _cameraOnvif.CreateComponnet<Vissonic.CameraLibraryOnvif.Components.VisPTZComponent>(cameraParametrize))
                {

                    ArgumentNullException.ThrowIfNull(component);

                    await component.MoveRight();
                }
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, $"{nameof(MoveRight)}({camera.IpAddress})");
                await EmitError(ex);
            }
        }

        /// <summary>
        /// The stop command goes through a freshly created component, not the instance used by any
        /// earlier Move call, because that one was disposed when its call ended.
        /// </summary>
        public async Task MoveStop(CameraItemDTO camera)
        {
            try
            {
                camera = camera.AttachDefaultSettings(_configuration);
                await _cameraItemValidator.ValidateAndThrowAsync(camera);

                VisCameraParametrize cameraParametrize = _mapper.Map<VisCameraParametrize>(camera);

                await using (var component = _cameraOnvif.CreateComponnet<Vissonic.CameraLibraryOnvif.Components.VisPTZComponent>(cameraParametrize))
                {

                    ArgumentNullException.ThrowIfNull(component);

                    await component.MoveStop();
                }
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, $"{nameof(MoveStop)}({camera.IpAddress})");
                await EmitError(ex);
            }
        }

        /// <summary>
        /// Issues the upward tilt command; only the component call differs from MoveDown.
        /// </summary>
        public async Task MoveUp(CameraItemDTO camera)
        {
            try
            {
                camera = camera.AttachDefaultSettings(_configuration);
                await _cameraItemValidator.ValidateAndThrowAsync(camera);

                VisCameraParametrize cameraParametrize = _mapper.Map<VisCameraParametrize>(camera);

                await using (var component = _cameraOnvif.CreateComponnet<Vissonic.CameraLibraryOnvif.Components.VisPTZComponent>(cameraParametrize))
                {

                    ArgumentNullException.ThrowIfNull(component);

                    await component.MoveUp();
                }
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, $"{nameof(MoveUp)}({camera.IpAddress})");
                await EmitError(ex);
            }
        }

        /// <summary>
        /// Only logs the connection id; no per-connection state is kept.
        /// </summary>
        public override Task OnConnectedAsync()
        {
            _logger.LogInformation($"Client {Context.ConnectionId} connected");
            return base.OnConnectedAsync();
        }

        public override Task OnDisconnectedAsync(Exception? exception)
        {
            // The exception is null when a client disconnects without an error, which leaves the
            // reason text empty.
            _logger.LogInformation($"Client {Context.ConnectionId} disconneted. Reason: {exception?.Message}");
            return base.OnDisconnectedAsync(exception);
        }

        /// <summary>
        /// Sets the shared ControlMode to Automatic on a thread-pool thread. Any exception is
        /// logged and goes to EmitError, which forwards it only if it is a ValidationException.
        /// </summary>
        public async Task SetAutomaticMode()
        {
            try
            {
                await Task.Run(() =>
                {
                    _cameraData.ControlMode = ControlMode.Automatic;
                });
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, "Cannot set automati mode");
                await EmitError(ex);
            }
        }

        public async Task SetManualMode()
        {
            try
            {
                // Sets the same shared field to Manual; failures use the same log text as
                // SetAutomaticMode.
                await Task.Run(() => { _cameraData.ControlMode = ControlMode.Manual; });
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, "Cannot set automati mode");
                await EmitError(ex);
            }
        }

        /// <summary>
        /// Passes position to the component's SetPosition. Unlike CallPosition, this leaves
        /// CurrentManualCamera and the overlay untouched.
        /// </summary>
        public async Task SetPosition(CameraItemDTO camera, int position)
        {
            try
            {
                camera = camera.AttachDefaultSettings(_configuration);
                await _cameraItemValidator.ValidateAndThrowAsync(camera);

                VisCameraParametrize cameraParametrize = _mapper.Map<VisCameraParametrize>(camera);

                await using (var component = _cameraOnvif.CreateComponnet<Vissonic.CameraLibraryOnvif.Components.VisPTZComponent>(cameraParametrize))
                {

                    ArgumentNullException.ThrowIfNull(component);

                    component.SetPosition(position);
                }
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, $"{nameof(SetPosition)}({camera.IpAddress})");
                await EmitError(ex);
            }
        }

        /// <summary>
        /// Issues the zoom-in command through the same default, validate, map and dispose sequence.
        /// </summary>
        public async Task ZoomIn(CameraItemDTO camera)
        {
            try
            {
                camera = camera.AttachDefaultSettings(_configuration);
                await _cameraItemValidator.ValidateAndThrowAsync(camera);

                VisCameraParametrize cameraParametrize = _mapper.Map<VisCameraParametrize>(camera);

                await using (var component = _cameraOnvif.CreateComponnet<Vissonic.CameraLibraryOnvif.Components.VisPTZComponent>(cameraParametrize))
                {

                    ArgumentNullException.ThrowIfNull(component);

                    await component.ZoomIn();
                }
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, $"{nameof(ZoomIn)}({camera.IpAddress})");
                await EmitError(ex);
            }
        }

        /// <summary>
        /// Issues the zoom-out command through the same sequence as ZoomIn.
        /// </summary>
        public async Task ZoomOut(CameraItemDTO camera)
        {
            try
            {
                camera = camera.AttachDefaultSettings(_configuration);
                await _cameraItemValidator.ValidateAndThrowAsync(camera);

                VisCameraParametrize cameraParametrize = _mapper.Map<VisCameraParametrize>(camera);

                await using (var component = _cameraOnvif.CreateComponnet<Vissonic.CameraLibraryOnvif.Components.VisPTZComponent>(cameraParametrize))
                {

                    ArgumentNullException.ThrowIfNull(component);

                    await component.ZoomOut();
                }
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, $"{nameof(ZoomOut)}({camera.IpAddress})");
                await EmitError(ex);
            }
        }

        /// <summary>
        /// Issues the zoom stop command through a new component, independent of the one that
        /// started the zoom.
        /// </summary>
        public async Task ZoomStop(CameraItemDTO camera)
        {
            try
            {
                camera = camera.AttachDefaultSettings(_configuration);
                await _cameraItemValidator.ValidateAndThrowAsync(camera);

                VisCameraParametrize cameraParametrize = _mapper.Map<VisCameraParametrize>(camera);

                await using (var component = _cameraOnvif.CreateComponnet<Vissonic.CameraLibraryOnvif.Components.VisPTZComponent>(cameraParametrize))
                {

                    ArgumentNullException.ThrowIfNull(component);

                    await component.ZoomStop();
                }
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, $"{nameof(ZoomStop)}({camera.IpAddress})");
                await EmitError(ex);
            }
        }
    }
}
