/*
 * Runs a session through its whole life in a single request scope of the shared host fixture. An
 * admin signs in, adds a session from a form, finds it in the list and reads it back, renames it
 * and moves it to another group, then deletes it. A session without access flags is then added and
 * updated. The read-back checks show two things: the form's separate date and time strings end up
 * as one meeting_date, and an update replaces group_ids rather than adding to them.
 */
using Microsoft.Extensions.DependencyInjection;
using ralrero.common.Exceptions;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Services.Interfaces;

namespace ralrero.host.Tests;

public class SessionTests : IClassFixture<HostFixture>
{
    private readonly HostFixture _host;

    public SessionTests(HostFixture host) => _host = host;

    [Fact]
    public async Task Session_is_created_listed_read_updated_and_deleted()
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        // The meeting date is counted from today, so the session is always in the future. The date
        // is sent as text and the time is sent separately as "09:30".
        var form = new SessionFormDTO
        {
            name = "XIII Sesja Rady Miejskiej",
            number = 13,
            signature = "RM.0002.13.2026",
            meeting_place = "Sala sesyjna ratusza",
            meeting_date = DateTime.Today.AddDays(14).ToString("yyyy-MM-dd"),
            meeting_time = "09:30",
            is_authorized = false,
            is_published = true,
            is_public = true,
            group_ids = new List<int> { 1 }
        };

        using (var scope = _host.Request())
        {
            var sessions = scope.ServiceProvider.GetRequiredService<ISessionService>();
            // Every call below uses this one scope, so they all share the same ISessionService
            // instance.
            var id = await sessions.AddSessionDirectly(form, user);

            Assert.Contains(await sessions.GetAllSessions(user), session => session.id == id && session.name == form.name);
            var read = await sessions.GetSessionById(id, user);
            // The stored value joins the form's date and time: today + 14 days, then + 9 h + 30
            // min.
            Assert.Equal(DateTime.Today.AddDays(14).AddHours(9).AddMinutes(30), read.meeting_date);
            Assert.Equal("Rada Miejska", Assert.Single(read.Groups!).name);

            form.name = "XIII Sesja Rady Miejskiej (nadzwyczajna)";
            // The update sends only group 2. A single group coming back shows the earlier group 1
            // link was replaced.
            form.group_ids = new List<int> { 2 };
            await sessions.UpdateSession(id, form, user);
            read = await sessions.GetSessionById(id, user);
            Assert.Equal(form.name, read.name);
            Assert.Equal("Komisja Budżetu i Finansów", Assert.Single(read.Groups!).name);

            // Once deleted, the session can no longer be read, and the read throws
            // NotFoundException.
            await sessions.DeteleSession(id, user);
            await Assert.ThrowsAsync<NotFoundException>(() => sessions.GetSessionById(id, user));

            // Flagi dostępu są opcjonalne: sesja bez nich powstaje i daje się zmienić.
            form.is_authorized = form.is_public = null;
            // The form still carries the renamed name and group 2, so only the two nulled flags
            // differ from the earlier adds.
            var unflagged = await sessions.AddSessionDirectly(form, user);
            await sessions.UpdateSession(unflagged, form, user);
            Assert.Equal(form.name, (await sessions.GetSessionById(unflagged, user)).name);
        }
    }
}
