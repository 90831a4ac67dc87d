/*
 * Creates sessions and agenda points through the session and agenda services, the same way the
 * application does, for tests that need their own data. Each call opens its own request scope and
 * disposes it before returning, so the data is saved when the caller reads it.
 */
using Microsoft.Extensions.DependencyInjection;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Services.Interfaces;

namespace ralrero.host.Tests;

/// <summary>Sessions and agenda points made through the services, for the tests that need their own.</summary>
public static class SessionData
{
    /// <summary>
    /// The meeting date is today plus days, which may be negative for past sessions; the signature
    /// ends with that date's year, and an authorized session is never public.
    /// </summary>
    public static async Task<int> NewSession(HostFixture host, UserDTO user, string name, int days = 7, bool authorized = false, int group = 1)
    {
        using var scope = host.Request();
        // AddSessionDirectly returns the new session's id.
        return await scope.ServiceProvider.GetRequiredService<ISessionService>().AddSessionDirectly(new SessionFormDTO
        {
            name = name,
            number = 20,
            signature = "RM.0002.20." + DateTime.Today.AddDays(days).Year,
            meeting_place = "Sala sesyjna ratusza",
            meeting_date = DateTime.Today.AddDays(days).ToString("yyyy-MM-dd"),
            meeting_time = "10:00",
            is_authorized = authorized,
            is_published = true,
            is_public = !authorized,
            group_ids = new List<int> { group }
        }, user);
    }

    /// <summary>Adds the points in order at the top level (or under parent) and gives the session's agenda back.</summary>
    public static async Task<List<AgendaDTO>> AddPoints(HostFixture host, UserDTO user, int sessionId, int? parent, params string[] names)
    {
        using var scope = host.Request();
        var agenda = scope.ServiceProvider.GetRequiredService<IAgendasService>();
        // Order starts at 1 on every call, so points added under a parent in a separate call are
        // numbered from 1 again.
        var order = 1;
        foreach (var name in names)
        {
            await agenda.AddAgendaItem(sessionId, new AgendaFormDTO { name = name, order = order++, parent_id = parent, reporter_name = "Jan Kowalski" }, user);
        }
        // Returns the session's whole agenda, including points from earlier calls, not only the
        // ones just added.
        return await agenda.GetAgendaListForSessionId(sessionId, user);
    }
}
