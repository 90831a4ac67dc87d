using System.Globalization;
using Microsoft.AspNetCore.Authentication;
using Microsoft.Extensions.FileProviders;
using ralrero.data.DataAccess;
using ralrero.data.Services;
using ralrero.data.Services.Interfaces;
using ralrero.host;

// Kod pisano dla serwera w polskich ustawieniach (daty w eksportach, nazwy plików).
CultureInfo.DefaultThreadCurrentCulture = CultureInfo.DefaultThreadCurrentUICulture = new CultureInfo("pl-PL");

var builder = WebApplication.CreateBuilder(args);
builder.Services.ralreRoHostConfigure(builder.Configuration);

// API integracji (ralrero.client): token integracji z TokenService, hub sesji, zadania dyskusji
// powiadamiające hub.
builder.Services.AddAuthentication(IntegrationAuthenticationHandler.SchemeName)
    .AddScheme<AuthenticationSchemeOptions, IntegrationAuthenticationHandler>(IntegrationAuthenticationHandler.SchemeName, null);
builder.Services.AddAuthorization();
builder.Services.AddSignalR();
builder.Services.AddScoped<DiscussionService>();
builder.Services.AddScoped<IDiscussionService, IntegrationDiscussionService>();

var app = builder.Build();

using (var scope = app.Services.CreateScope())
{
    // Bez bazy host nie ma czego obsługiwać: sprawdzenie połączenia przy starcie.
    if (!scope.ServiceProvider.GetRequiredService<ralreroContext>().Database.CanConnect())
    {
        throw new InvalidOperationException("Brak połączenia z bazą danych (ConnectionStrings:ralrero)");
    }
}

// Plansze sesji zapisane w MediaSessionPlaceholderPath są dostępne pod adresem, który
// PlaceholderService podaje z RequestSessionPlaceholderPath.
var placeholderPath = Directory.CreateDirectory(app.Configuration["MediaSessionPlaceholderPath"]!).FullName;
app.UseStaticFiles(new StaticFileOptions
{
    FileProvider = new PhysicalFileProvider(placeholderPath),
    RequestPath = new Uri(app.Configuration["RequestSessionPlaceholderPath"]!).AbsolutePath.TrimEnd('/')
});

app.UseAuthentication();
app.UseAuthorization();
app.MapIntegrationEndpoints();

app.Run();
