/*
 * Wires the data layer into the host's service collection. It first sets two process-wide options:
 * the Npgsql legacy timestamp switch and the code-page encodings. It then adds ralreroContext on
 * PostgreSQL with an interceptor and a replaced model customizer, and binds the AES settings
 * section. Last, it registers the helper services, two singletons, and the data layer's service,
 * repository and validation registrations. Program calls it once, before adding the integration
 * services.
 */
using System.Text;
using ralrero.common.Configs;
using ralrero.common.Helpers;
using ralrero.common.Helpers.Interface;
using ralrero.common.Helpers.Interfaces;
using ralrero.common.Services;
using ralrero.common.Services.Interface;
using ralrero.common.Services.Interfaces;
using ralrero.data.Configuration;
using ralrero.data.DataAccess;
using ralrero.infrastructure.Adfs.ResourceServices;
using ralrero.infrastructure.Adfs.ResourceServices.Interfaces;
using ralrero.stubs.SqlServer;
using Microsoft.EntityFrameworkCore;
using Microsoft.EntityFrameworkCore.Infrastructure;
using MWC.ReCaptcha.Client;
using MWC.ReCaptcha.Client.Interfaces;
using sesja.common.Helpers;
using sesja.common.Helpers.Interface;

namespace ralrero.host
{
    /// <summary>
    /// Łączy warstwę danych (ralrero.data) z hostem: kontekst na PostgreSQL, serwisy, repozytoria,
    /// walidatory i klasy pomocnicze, które serwisy przyjmują.
    /// </summary>
    public static class ralreRoHostConfiguration
    {
        /// <summary>
        /// Both global settings run before AddDbContext, so they are in place before any context is
        /// created. The method returns the same collection so callers can chain further
        /// registrations.
        /// </summary>
        public static IServiceCollection ralreRoHostConfigure(this IServiceCollection services, IConfiguration configuration)
        {
            // Serwisy zapisują DateTime.Now (Kind=Local) do kolumn bez strefy czasowej.
            AppContext.SetSwitch("Npgsql.EnableLegacyTimestampBehavior", true);
            // Strony kodowe (np. ISO-8859-8 przy SMS-ach i nazwach plików).
            Encoding.RegisterProvider(CodePagesEncodingProvider.Instance);

            // Uses the connection string named ralrero. TSqlExecInterceptor is added to every
            // command, and TSqlModelCustomizer replaces the default IModelCustomizer for this
            // context.
            services.AddDbContext<ralreroContext>(options => options
                .UseNpgsql(configuration.GetConnectionString("ralrero"))
                .AddInterceptors(new TSqlExecInterceptor())
                .ReplaceService<IModelCustomizer, TSqlModelCustomizer>());

            // Makes IHttpContextAccessor injectable into the services registered below.
            services.AddHttpContextAccessor();
            // The section name comes from nameof, so renaming the class also renames the
            // configuration section it expects.
            services.Configure<AesEncryptDecryptConfigs>(configuration.GetSection(nameof(AesEncryptDecryptConfigs)));

            // Helpers are transient, giving a new instance on each resolution. The ADFS resource
            // service and the reCAPTCHA client are singletons shared by all requests, so they must
            // not hold per-request state. The three data-layer registrations are chained last.
            return services
                .AddTransient<IExecutionTimeMeasure, ExecutionTimeMeasure>()
                .AddTransient<ICookieManager, CookieManager>()
                .AddTransient<IStorageService, StorageService>()
                .AddTransient<IAESEncryptDecrypt, AESEncryptDecrypt>()
                .AddTransient<IFileHelper, FileHelper>()
                .AddTransient<IFileSystemWrapper, FileSystemWrapper>()
                .AddTransient<IUriBuilderHelper, UriBuilderHelper>()
                .AddTransient<ICombinePublicLink, CombinePublicLink>()
                .AddSingleton<IAdfsAuthResourceService, AdfsAuthResourceService>()
                .AddSingleton<IReCaptchaClient, ReCaptchaClient>()
                .ralreRoDataServicesConfigure()
                .ralreRoDataRepositoryConfigure()
                .ralreRoValidations();
        }
    }
}
