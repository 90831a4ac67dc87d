/*
 * Covers session templates, duplication, listing and search, public access by code, finding the
 * next and previous session, running a sitting live, and audio links and recordings, all through
 * the session services. Each test signs in as the same admin and makes fresh sessions through
 * SessionData. Most tests then take the services from one request scope for the rest of the test,
 * while SessionData saves in scopes of its own. Assertions use Contains and DoesNotContain because
 * the shared database also holds sessions from other tests and earlier runs.
 */
using System.Text;
using Microsoft.AspNetCore.Http;
using Microsoft.Extensions.DependencyInjection;
using ralrero.common.Exceptions;
using ralrero.data.DataAccess;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.DTOs.SessionTemplateDTO;
using ralrero.data.Services.Interfaces;

namespace ralrero.host.Tests;

public class SessionJobsTests : IClassFixture<HostFixture>
{
    private readonly HostFixture _host;

    public SessionJobsTests(HostFixture host) => _host = host;

    [Fact]
    public async Task Template_is_made_from_a_session_and_a_new_session_is_made_from_it()
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        var sid = await SessionData.NewSession(_host, user, "Sesja wzorcowa");
        await SessionData.AddPoints(_host, user, sid, null, "Otwarcie", "Sprawy różne");

        using var scope = _host.Request();
        var sessions = scope.ServiceProvider.GetRequiredService<ISessionService>();
        // The session becomes a template with its agenda; the template id is then used both as a
        // template and as a session id below.
        var templateId = await sessions.SaveSessionAsTemplate(sid, user);
        var renamed = await sessions.UpdateSessionTemplate(templateId, new TemplateDTO { Name = "Szablon sesji zwyczajnej", IsPublic = true }, user);
        Assert.Equal("Szablon sesji zwyczajnej", renamed.Name);
        Assert.Contains(await sessions.GetAllSessionsTemplate(user), template => template.id == templateId);
        // Templates appear among templates but never in the normal session list.
        Assert.DoesNotContain(await sessions.GetAllSessions(user), session => session.id == templateId);

        // The form has no signature and no meeting place; the template supplies the agenda.
        var form = new SessionFormDTO
        {
            name = "Sesja z szablonu", number = 21, meeting_date = DateTime.Today.AddDays(21).ToString("yyyy-MM-dd"), meeting_time = "12:00",
            is_authorized = false, is_published = true, is_public = true, group_ids = new List<int> { 1 }
        };
        var newId = await sessions.AddSessionBasendOnTemplate(templateId, form, user);
        var made = await sessions.GetSessionByIdWithAgenda(newId, user);
        // The new session gets the template's two points in their original order.
        Assert.Equal(new[] { "Otwarcie", "Sprawy różne" }, made.AgendaItems.Select(point => point.name));

        var emptyTemplate = await sessions.AddSessionTemplate(new TemplateDTO { Name = "Pusty szablon" }, user);
        // A template made from scratch has an empty agenda, read through the same session call.
        Assert.Empty((await sessions.GetSessionByIdWithAgenda(emptyTemplate, user)).AgendaItems);
    }

    [Fact]
    public async Task Session_is_duplicated_with_the_chosen_copy_options()
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        var sid = await SessionData.NewSession(_host, user, "Sesja do skopiowania");
        var top = await SessionData.AddPoints(_host, user, sid, null, "Sprawozdanie burmistrza");
        // The child point is added under the top point in a second call, so it is numbered from 1
        // under its parent.
        await SessionData.AddPoints(_host, user, sid, top[0].id, "Pytania radnych");
        using (var scope = _host.Request())
        {
            // A note and a statement are added to the top point in a scope that is disposed before
            // duplicating, so both are saved first.
            await scope.ServiceProvider.GetRequiredService<INotesService>().AddNote(top[0].id, new NoteDTO { Name = "Notatka", Description = "Treść notatki" }, user);
            await scope.ServiceProvider.GetRequiredService<IStatementService>().AddOrUpdateStatement(top[0].id, new StatementDTO { Id = 0, Autor = 2, Description = "Wypowiedź radnego" }, user);
        }

        using (var scope = _host.Request())
        {
            var sessions = scope.ServiceProvider.GetRequiredService<ISessionService>();
            // Only notes and statements are copied; votings, attachments and the reporter are left
            // out.
            var options = new CopyAgentItemBetweenSessionOptionsDTO { WithNotes = true, WithStatements = true, WithVotings = false, WithAttachemnts = false, WithReporter = false };
            var copyId = await sessions.DuplicateSession(sid, Path.GetTempPath(), new DuplicateSessionDTO { Options = options }, user);

            var copy = await sessions.GetSessionByIdWithAgenda(copyId, user);
            // The copy keeps the source name with "Kopia: " in front of it.
            Assert.Equal("Kopia: Sesja do skopiowania", copy.name);
            var point = Assert.Single(copy.AgendaItems);
            Assert.Equal("Pytania radnych", Assert.Single(point.children).name);
            // AddPoints set a reporter on every point, so a null reporter here shows that
            // WithReporter = false was applied.
            Assert.Null(point.reporter_name);
            Assert.Equal("Wypowiedź radnego", Assert.Single(point.statements).Description);
            var pointDetail = await scope.ServiceProvider.GetRequiredService<IAgendasService>().GetAgendaByIdAndSession(copyId, point.id, user);
            // The copied note appears among the point's attachments, found by its name.
            Assert.Contains(pointDetail.attachments!, attachment => attachment.name == "Notatka");
        }
    }

    [Fact]
    public async Task Sessions_are_listed_by_window_archived_searched_and_described()
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        var past = await SessionData.NewSession(_host, user, "Sesja archiwalna budżetowa", days: -10);
        var future = await SessionData.NewSession(_host, user, "Sesja przyszła budżetowa", days: 30);

        using var scope = _host.Request();
        var sessions = scope.ServiceProvider.GetRequiredService<ISessionService>();
        // Window from 20 to 40 days ahead: the session 30 days ahead is inside it and the one 10
        // days back is not.
        var window = await sessions.GetAllSessions(user, DateTime.Today.AddDays(20), DateTime.Today.AddDays(40));
        Assert.Contains(window, session => session.id == future);
        Assert.DoesNotContain(window, session => session.id == past);
        Assert.Contains(await sessions.GetArchiveSessions(user), session => session.id == past);

        // Jedenaście nowszych sesji, dodawanych od najstarszej: archiwum daje dziesięć najnowszych.
        var context = scope.ServiceProvider.GetRequiredService<ralreroContext>();
        var recent = new List<int>();
        for (var hour = 0; hour < 11; hour++)
        {
            recent.Add(await SessionData.NewSession(_host, user, "Sesja archiwalna " + hour, days: -2));
            (await context.Sesjes.FindAsync(recent[^1]))!.Czas = DateTime.Today.AddDays(-2).AddHours(hour);
            await context.SaveChangesAsync();
        }
        // Eleven ids in ascending time: Skip(1) drops the oldest and Reverse puts the newest
        // first, giving hours 10 down to 1, exactly ten ids in the archive.
        Assert.Equal(recent.Skip(1).Reverse(), (await sessions.GetArchiveSessions(user)).Select(session => session.id));

        // DateFrom 11 days back reaches the session 10 days back; the future session has no
        // "archiwalna" in its name, and 50 items per page leaves room for the eleven newer
        // matches.
        var found = await sessions.SearchSessions(new SearchSessionDTO { SearchText = "archiwalna", DateFrom = DateTime.Today.AddDays(-11), ItemsPerPage = 50 }, user);
        Assert.Contains(found.Items, session => session.id == past);
        Assert.DoesNotContain(found.Items, session => session.id == future);

        var before = (await sessions.GetSessionMetadata(future, user)).Session.last_edit_time;
        var point = (await SessionData.AddPoints(_host, user, future, null, "Punkt budżetowy"))[0].id;
        // Updating the edit time through a point of the session has to raise last_edit_time above
        // the value read before.
        await scope.ServiceProvider.GetRequiredService<ISessionCommonService>().UpdateSessionEditTimeByPoint(point);
        var metadata = await sessions.GetSessionMetadata(future, user);
        Assert.True(metadata.Session.last_edit_time > before);
        Assert.Equal(("Sala sesyjna ratusza", 20), (metadata.Session.meeting_place, metadata.Session.number));
        // The council details come with the session metadata.
        Assert.Equal(("Rada Miejska w Przykładowie", 2024, 2029), (metadata.CityCouncil.name, metadata.CityCouncil.year_from, metadata.CityCouncil.year_to));
    }

    [Fact]
    public async Task Public_reads_a_session_by_its_code()
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        var open = await SessionData.NewSession(_host, user, "Sesja jawna");
        await SessionData.AddPoints(_host, user, open, null, "Punkt jawny");
        var closed = await SessionData.NewSession(_host, user, "Sesja dla zalogowanych", authorized: true);

        using var scope = _host.Request();
        var sessions = scope.ServiceProvider.GetRequiredService<ISessionService>();
        // The code from GetSessionCode opens the session for the public, together with the council
        // name and its kid.
        var (session, council, kid) = await sessions.GetSessionByCodeForPublic(await sessions.GetSessionCode(open, user));
        Assert.Equal("Sesja jawna", session.name);
        Assert.Equal("Punkt jawny", Assert.Single(session.AgendaItems).name);
        Assert.Equal(("Rada Miejska w Przykładowie", 1), (council, kid));

        var closedCode = await sessions.GetSessionCode(closed, user);
        // A session for logged-in users is hidden from the public code read, but the all-info read
        // returns it.
        await Assert.ThrowsAsync<NotFoundException>(() => sessions.GetSessionByCodeForPublic(closedCode));
        Assert.Equal("Sesja dla zalogowanych", (await sessions.GetSessionByCodeForPublicAllInfo(closedCode)).Item1.name);
    }

    [Fact]
    public async Task Next_and_previous_session_are_found()
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        // Both sessions share one date 300 days ahead, so no other session's date falls between
        // them.
        var first = await SessionData.NewSession(_host, user, "Sesja pierwsza", days: 300);
        var second = await SessionData.NewSession(_host, user, "Sesja druga", days: 300);

        using var scope = _host.Request();
        var sessions = scope.ServiceProvider.GetRequiredService<ISessionService>();
        // With argument 1 the call yields the second session from the first, and with 2 the first
        // from the second.
        Assert.Equal(second, await sessions.GetNextPreviousSessionId(first, 1));
        Assert.Equal(first, await sessions.GetNextPreviousSessionId(second, 2));
    }

    [Fact]
    public async Task Sitting_is_run_live()
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        var sid = await SessionData.NewSession(_host, user, "Sesja na żywo");
        var points = await SessionData.AddPoints(_host, user, sid, null, "Otwarcie", "Zamknięcie");

        using var scope = _host.Request();
        var sessions = scope.ServiceProvider.GetRequiredService<ISessionService>();
        var agenda = scope.ServiceProvider.GetRequiredService<IAgendasService>();
        await sessions.ActivateSession(sid, user);
        Assert.True(await sessions.IsSessionIsInInteractive(sid, user));

        // SetActivePoint takes the user's Kid and Rid, which the signed-in admin is expected to
        // have.
        await sessions.SetActivePoint(sid, points[0].id, user.Kid!.Value, user.Rid!.Value, true);
        Assert.Equal(points[0].id, (await agenda.GetActiveAgendaPointPublic(sid)).PointId);
        Assert.Equal("Otwarcie", (await agenda.GetActiveAgendaPoint(sid, user)).Name);
        // Ending the point returns the ids it marked done, here only that point, and the agenda
        // then reports it as done.
        Assert.Equal(new List<int> { points[0].id }, await sessions.SetEndPointPoint(sid, points[0].id, user.Kid.Value));
        Assert.True((await agenda.GetAgendaByIdAndSession(sid, points[0].id, user)).is_done);

        // A 15-minute break is visible to the public until it is deleted, after which the public
        // read returns null.
        await sessions.SetSessionBrake(sid, user.Kid.Value, 15);
        Assert.Equal(15, (await sessions.GetSessionBrakeBySessionForPublic(sid)).Duration);
        await sessions.DeleteSessionBrake(sid, user.Kid.Value);
        Assert.Null(await sessions.GetSessionBrakeBySessionForPublic(sid));

        await sessions.DeActivateSession(sid, user);
        Assert.False(await sessions.IsSessionIsInInteractive(sid, user));

        await sessions.LockSession(sid, user);
        Assert.True((await sessions.GetSessionById(sid, user)).is_end);
        // Once locked, adding an agenda point throws NotFoundException; unlocking clears is_end
        // again.
        await Assert.ThrowsAsync<NotFoundException>(() => agenda.AddAgendaItem(sid, new AgendaFormDTO { name = "Po zamknięciu", order = 3 }, user));
        await sessions.UnlockSession(sid, user);
        Assert.False((await sessions.GetSessionById(sid, user)).is_end);
    }

    [Fact]
    public async Task Audio_link_and_recording_of_a_session_are_kept()
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        var sid = await SessionData.NewSession(_host, user, "Sesja nagrywana");

        using var scope = _host.Request();
        var sessions = scope.ServiceProvider.GetRequiredService<ISessionService>();
        // Before any link is set, the audio link reads back as an empty string.
        Assert.Equal(string.Empty, (await sessions.GetSessionAudioLink(sid, user)).AudioLink);
        await sessions.SetSessionAudioLink(sid, new SessionAudioLinkDTO { AudioLink = "http://127.0.0.1/audio.mp3", VideoLink = "http://127.0.0.1/wideo" }, user);
        // The second set replaces the first link.
        await sessions.SetSessionAudioLink(sid, new SessionAudioLinkDTO { AudioLink = "http://127.0.0.1/audio2.mp3", VideoLink = "" }, user);
        Assert.Equal("http://127.0.0.1/audio2.mp3", (await sessions.GetSessionAudioLink(sid, user)).AudioLink);

        // Without a recording there is no code for the recorded session, and NotFoundException is
        // thrown.
        await Assert.ThrowsAsync<NotFoundException>(() => sessions.GetCodeToRecordedSession(sid, user));
        // A Guid is added to the content so that the file found below is this run's upload and not
        // one left from earlier runs.
        var bytes = Encoding.ASCII.GetBytes("ID3 nagranie " + Guid.NewGuid());
        var file = new FormFile(new MemoryStream(bytes), 0, bytes.Length, "record", "nagranie.mp3");
        await scope.ServiceProvider.GetRequiredService<ISessionRecordService>().AddSessionRecord(sid, new SessionAudioRecordDTO { StartTimestamp = DateTimeOffset.Now, Record = file }, user);
        // Once a recording is added, the recorded session's code is the session's own code.
        Assert.Equal(await sessions.GetSessionCode(sid, user), await sessions.GetCodeToRecordedSession(sid, user));
        // The recording is looked for under the session id's folder below the app's base
        // directory, matched by exact bytes.
        var folder = Path.Combine(AppContext.BaseDirectory, "media", "nagrania", sid.ToString());
        Assert.Contains(Directory.GetFiles(folder), path => File.ReadAllBytes(path).SequenceEqual(bytes));
    }
}
