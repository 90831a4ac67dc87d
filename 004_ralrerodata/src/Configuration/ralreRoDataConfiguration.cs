/*
 * Extension methods on IServiceCollection that register the data layer's services, its repository
 * and its FluentValidation validators with the dependency injection container. Each method adds
 * its descriptors and returns the same collection, so the calls can be chained at startup. The
 * three methods are independent of each other. A type whose constructor needs an interface
 * registered only by another of these methods fails to resolve unless that method is also called.
 * Calling one method twice adds duplicate descriptors, and resolving a single instance then takes
 * the last one added.
 */
using ralrero.data.Repositories;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services;
using ralrero.data.Services.Interfaces;
using ralrero.data.Validation.Auth;
using ralrero.data.Validation.Placeholder;
using ralrero.data.Validation.Users;
using FluentValidation;
using Microsoft.Extensions.DependencyInjection;

namespace ralrero.data.Configuration
{
    /// <summary>
    /// Configuration of ralreRo.data services and repositiories
    /// </summary>
    public static class ralreRoDataConfiguration
    {
        /// <summary>
        /// ralreRo.data configuration setup
        /// </summary>
        /// <param name="services"></param>
        /// <returns></returns>
        public static IServiceCollection ralreRoDataServicesConfigure(this IServiceCollection services)
        {
            // Most services are scoped, with one instance per DI scope (per request in ASP.NET
            // Core). The auth, token, account, point numbering, placeholder and custom CSS
            // services are transient and are built anew at each resolve. A transient injected into
            // a scoped service still lives as long as that service. ISearchEngineService is bound
            // to Services.SearchEngineService through the qualified name, and
            // INewCadenceCreatroService is mapped under its name as it stands.
            return services
                .AddScoped<IAgendasService, AgendasService>()
                .AddTransient<IAuthService, AuthService>()
                .AddScoped<IGroupsService, GroupsService>()
                .AddScoped<IInterpellationsService, InterpellationsService>()
                .AddScoped<ILicensesService, LicensesService>()
                .AddScoped<IMessageService, MessageService>()
                .AddScoped<INewsService, NewsService>()
                .AddScoped<INotesService, NotesService>()
                .AddScoped<IPermissionsService, PermissionsService>()
                .AddScoped<IRegistryService, RegistryService>()
                .AddScoped<IRepositoryService, RepositoryService>()
                .AddScoped<ISessionService, SessionService>()
                .AddScoped<ISessionCommonService, SessionCommonService>()
                .AddScoped<IToolsService, ToolsService>()
                .AddScoped<IUserService, UserService>()
                .AddScoped<IDiscussionService, DiscussionService>()
                .AddScoped<IPresenceService, PresenceService>()
                .AddScoped<IVotingService, VotingService>()
                .AddScoped<IClientSettingsService, ClientSettingsService>()
                .AddScoped<IUserSettingsService, UserSettingsService>()
                .AddScoped<IProtocolService, ProtocolService>()
                .AddScoped<IStatementService, StatementService>()
                .AddScoped<ISmssService, SmssService>()
                .AddScoped<IEmailService, EmailService>()
                .AddScoped<IMicrophoneService, MicrophoneService>()
                .AddScoped<ICameraService, CameraService>()
                .AddScoped<ISessionExportService, SessionExportService>()
                .AddScoped<IReportBugService, ReportBugService>()
                .AddScoped<IMeetingRegardingSenderService, MeetingRegardingSenderService>()
                .AddScoped<ICadenceService, CadenceService>()
                .AddTransient<ITokenService, TokenService>()
                .AddTransient<IAccountService, AccountService>()
                .AddScoped<ISessionRecordService, SessionRecordService>()
                .AddScoped<ISearchEngineService, Services.SearchEngineService>()
                .AddTransient<IPointNumbering, PointNumbering>()
                .AddScoped<INewCadenceCreatroService, NewCadenceCreatorService>()
                .AddTransient<IPlaceholderService, PlaceholderService>()
                .AddTransient<ICustomCssService, CustomCssService>()
                ;
        }

        /// <summary>
        /// Repositories setup
        /// </summary>
        /// <param name="services"></param>
        /// <returns></returns>
        public static IServiceCollection ralreRoDataRepositoryConfigure(this IServiceCollection services)
        {
            // Only IeSesjaRepository is registered here, as scoped, so every service resolved
            // within one scope receives the same ralreRoRepository instance.
            return services
                .AddScoped<IeSesjaRepository, ralreRoRepository>()
                ;
        }

        /// <summary>
        /// Registers validators for three request DTOs, which other code obtains by asking the
        /// container for IValidator of the DTO type.
        /// </summary>
        public static IServiceCollection ralreRoValidations(this IServiceCollection services)
        {
            // Validators are transient, so each resolve gives a new one. A DTO type not listed
            // here gets no IValidator registration from this method.
            return services
                .AddTransient<IValidator<DTOs.UserDTO.UserPersonalDataDTO>, UserPersonalDataDTOValidator>()
                .AddTransient<IValidator<DTOs.AuthDTO.MwcSsoTokenRequestDTO>, MwcSsoTokenRequestDTOValidator>()
                .AddTransient<IValidator<DTOs.PlaceholderDTO.PlaceholderRequestDTO>, PlaceholderRequestDTOValidator>()
                ;
        }
        
    }
}
