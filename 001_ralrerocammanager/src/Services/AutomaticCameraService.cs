/*
 * In automatic mode, reacts to each start-of-speech event from the real-time client. It finds the
 * speaker's camera by IP in CameraData, attaches configured defaults and validates the result. It
 * then maps the camera to ONVIF parameters, calls the speaker's preset through a short-lived PTZ
 * component and afterwards switches the vMix overlay. The handler is attached in StartAsync and
 * detached in StopAsync. Failures are logged and not rethrown, so a bad event does not stop later
 * ones.
 */
using AutoMapper;
using ralrero.cammanager.Enums;
using ralrero.cammanager.Extensions;
using ralrero.cammanager.Models.Camera;
using ralrero.client.Events.Discussion.Args;
using ralrero.client.Models.Settings;
using ralrero.client.ResourceServices.Interfaces;
using FluentValidation;
using vMix.Library.Interface;
using Vissonic.CameraLibraryOnvif.Interface;
using Vissonic.CameraLibraryOnvif.Models;

namespace ralrero.cammanager.Services
{
    /// <summary>
    /// Tryb automatyczny: gdy mówca zaczyna wystąpienie, kamera z jego stanowiska przechodzi do jego
    /// pozycji, a vMix pokazuje jego nakładkę
    /// </summary>
    public class AutomaticCameraService : IHostedService
    {
        private readonly ILogger<AutomaticCameraService> _logger;
        private readonly IeSesjaRealTime _realTime;
        private readonly IVissonicCameraOnvif _cameraOnvif;
        private readonly CameraData _cameraData;
        private readonly IMapper _mapper;
        private readonly IValidator<CameraItemDTO> _cameraItemValidator;
        private readonly IvMixLibraryOverlay _vMixOverlay;
        private readonly IConfiguration _configuration;

        public AutomaticCameraService(ILogger<AutomaticCameraService> logger,
            IeSesjaRealTime realTime,
            IVissonicCameraOnvif cameraOnvif,
            CameraData cameraData,
            IMapper mapper,
            IValidator<CameraItemDTO> cameraItemValidator,
            IvMixLibraryOverlay vMixOverlay,
            IConfiguration configuration)
        {
            _logger = logger;
            _realTime = realTime;
            _cameraOnvif = cameraOnvif;
            _cameraData = cameraData;
            _mapper = mapper;
            _cameraItemValidator = cameraItemValidator;
            _vMixOverlay = vMixOverlay;
            _configuration = configuration;
        }

        public Task StartAsync(CancellationToken cancellationToken)
        {
            _realTime.Events.Discussion.StartSpeech += OnStartSpeech;
            return Task.CompletedTask;
        }

        public Task StopAsync(CancellationToken cancellationToken)
        {
            _realTime.Events.Discussion.StartSpeech -= OnStartSpeech;
            return Task.CompletedTask;
        }

        /// <summary>
        /// An event handler, hence async void: the try/catch is what keeps its exceptions from
        /// escaping to the event source.
        /// </summary>
        private async void OnStartSpeech(object? sender, StartSpeechArg e)
        {
            // The mode is read per event, so switching to Manual takes effect on the next speech
            // without unsubscribing.
            if (_cameraData.ControlMode != ControlMode.Automatic)
                return;

            try
            {
                // A missing IP throws ArgumentNullException and an IP not found in CameraData
                // throws ArgumentException; both end in the log below.
                var camera = _cameraData.GetByAdressIp(e.Data.CameraIp ?? throw new ArgumentNullException(nameof(e.Data.CameraIp)))
                    ?? throw new ArgumentException($"Nieznana kamera {e.Data.CameraIp}");

                // Defaults are attached before validation, so the validator checks the merged
                // values.
                camera = camera.AttachDefaultSettings(_configuration);
                await _cameraItemValidator.ValidateAndThrowAsync(camera);

                VisCameraParametrize cameraParametrize = _mapper.Map<VisCameraParametrize>(camera);
                // Recorded before the camera is driven, so it changes even if the PTZ call later
                // fails.
                _cameraData.CurrentAutoCamera = camera;

                // The component exists only for this one preset call and is disposed
                // asynchronously once it is done.
                await using (var component = _cameraOnvif.CreateComponnet<Vissonic.CameraLibraryOnvif.Components.VisPTZComponent>(cameraParametrize))
                {
                    ArgumentNullException.ThrowIfNull(component);

                    component.CallPosition(e.Data.CameraPosition ?? throw new ArgumentNullException(nameof(e.Data.CameraPosition)));
                }

                // The overlay changes only after the preset call; a missing overlay throws after
                // the camera has already moved. The returned value is discarded.
                _ = await _vMixOverlay.SetCurrentOverlay(e.Data.CameraOverlay ?? throw new ArgumentNullException(nameof(e.Data.CameraOverlay)));
            }
            catch (Exception ex)
            {
                // The message names the handler, the speaker and the camera IP.
                _logger.LogError(ex, $"{nameof(OnStartSpeech)}({e.Data.Name} {e.Data.CameraIp})");
            }
        }
    }
}
