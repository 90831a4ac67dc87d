/*
 * Configures and runs the cam manager host. It sets up Kestrel HTTPS with a custom certificate,
 * controllers with Newtonsoft JSON, SignalR, and JWT authentication. It registers the shared
 * camera state and the ONVIF and vMix libraries as singletons, plus the external-system client
 * services and the automatic camera hosted service. It then maps the controllers and the hub at a
 * configured path.
 */
using ralrero.cammanager.Extensions;
using ralrero.cammanager.Hubs;
using ralrero.cammanager.Mappings;
using ralrero.cammanager.Middleware;
using ralrero.cammanager.Models.Camera;
using ralrero.cammanager.Services;
using ralrero.cammanager.Validators;
using ralrero.client.Models.Settings;
using ralrero.client.ServiceCollectionExtensions;
using FluentValidation;
using vMix.Library;
using vMix.Library.Interface;
using Vissonic.CameraLibraryOnvif;
using Vissonic.CameraLibraryOnvif.Interface;

var builder = WebApplication.CreateBuilder(args);

// HTTPS (gdy adres nasłuchu to https://) z certyfikatu Certs/localhost.pem i Certs/localhost-key.pem
builder.WebHost.ConfigureKestrel(options => options.ConfigureHttpsDefaults(https => https.ServerCertificate = CertificateExtensions.GetCustomCetificate()));

builder.Services.AddControllers().AddNewtonsoftJson();
builder.Services.AddSignalR();
builder.Services.ConfigureJwt(builder.Configuration);
builder.Services.AddAuthorization();

// One instance shared by AuthController, which fills it at login, and AutomaticCameraService,
// which reads it on each speech event.
builder.Services.AddSingleton<CameraData>();
builder.Services.AddSingleton<IVissonicCameraOnvif, VissonicCameraOnvif>();
builder.Services.AddSingleton<IvMixLibraryOverlay, vMixLibraryOverlay>();
builder.Services.AddAutoMapper(config => config.AddProfile<CameraMappingProfile>());
builder.Services.AddSingleton<IValidator<CameraItemDTO>, CameraItemDTOValidator>();

builder.Services.AddeSesjaClientHttp();
builder.Services.AddeSesjaResourcesServices();
builder.Services.AddeSesjaSignalRClient();

// Its StartAsync subscribes to the real-time StartSpeech event when the host starts.
builder.Services.AddHostedService<AutomaticCameraService>();

var app = builder.Build();

// Added before authentication so that exceptions from authentication, authorization and endpoints
// all pass through it.
app.UseMiddleware<ExceptionMiddleware>();
app.UseAuthentication();
app.UseAuthorization();

app.MapControllers();
// A missing ralreRo:InternalSignalR path throws at startup; every hub connection needs an
// authorized user.
app.MapHub<CamManagerHub>(app.Configuration["ralreRo:InternalSignalR"] ?? throw new ArgumentNullException("Brak ścieżki huba ralreRo:InternalSignalR")).RequireAuthorization();

app.Run();

public partial class Program { }
