/*
 * Checks that presence of members at a session is saved, changed one member at a time, kept as a
 * history in time, and counted in the tools attendance report. Each test builds its own session
 * through SessionData. Each service call runs inside _host.Call, so every step is saved before the
 * next one reads it. The report is read before and after the changes, and only the difference
 * between the two reads is asserted.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.ToolsDTO;
using ralrero.data.Services.Interfaces;

namespace ralrero.host.Tests;

public class PresenceTests : IClassFixture<HostFixture>
{
    private readonly HostFixture _host;

    public PresenceTests(HostFixture host) => _host = host;

    [Fact]
    public async Task Presence_is_saved_set_and_removed_kept_in_time_and_counted_in_the_attendance_report()
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        // The session is placed 45 days ahead in group 18, and the report reads exactly that day
        // and group, so the report picks up this session.
        var sid = await SessionData.NewSession(_host, user, "Sesja z listą obecności", days: 45, group: 18);
        // Raport liczy wszystkie sesje tego dnia, także z wcześniejszych przebiegów: liczy się przyrost.
        var (council, before) = await Report(DateTime.Today.AddDays(45));
        Assert.Equal("Rada Miejska w Przykładowie", council);

        await _host.Call<IPresenceService>(async presence =>
        {
            // Members 2, 3 and 4 are the ones that may form quorum here; Order() is applied
            // because the service's own order is not asserted.
            Assert.Equal(new[] { 2, 3, 4 }, (await presence.GetUserIdThatMayFormQuorum(sid)).Order());
            var saved = await presence.SavePresences(sid, new[] { new PresenceItemDTO { Id = 2, IsPresence = true }, new PresenceItemDTO { Id = 3, IsPresence = true }, new PresenceItemDTO { Id = 4, IsPresence = false } }, user);
            // Member 4 is saved as absent, so only members 2 and 3 come back with IsPresence set.
            Assert.Equal(new[] { 2, 3 }, saved.Where(person => person.IsPresence).Select(person => person.Id));
        });
        // Maria Nowak (3) wychodzi, Piotr Wiśniewski (4) przychodzi później.
        await _host.Call<IPresenceService>(async presence =>
        {
            // Member 3 is removed after being saved present, and member 4 is set present after
            // being saved absent; the report later counts these as an exit and a late arrival.
            await presence.DeleteUserPresence(user, sid, 3);
            await presence.SetUserPresence(user, sid, 4);
        });

        await _host.Call<IPresenceService>(async presence =>
        {
            Assert.Equal(new[] { 2, 4 }, (await presence.GetPresencesForSessionProtocol(sid, user)).Where(person => person.IsPresence).Select(person => person.Id));
            // After the changes, member 3 is the only absent uid, returned as a list of nullable
            // ints.
            Assert.Equal(new int?[] { 3 }, await presence.GetSessionUserAbsenceUidsList(sid));
            var changes = (await presence.GetPresenceListByTime(user, sid)).SelectMany(group => group).Where(change => change.Lid == 3);
            // Member 3's history, ordered by change Id, holds the first save (present) and then
            // the removal (absent): two entries, not an overwrite.
            Assert.Equal(new[] { true, false }, changes.OrderBy(change => change.Id).Select(change => change.IsPresence));
        });

        var (_, after) = await Report(DateTime.Today.AddDays(45));
        // Expected increments per member as (presence, exit, late): all three count one presence;
        // the second, who left, adds one exit; the third, saved absent and then set present, adds
        // one late arrival.
        Assert.Equal(new[] { (1, 0, 0), (1, 1, 0), (1, 0, 1) }, new[] { "Kowalski", "Nowak", "Wiśniewski" }.Select(name =>
            (after[name].Presence - before[name].Presence, after[name].Exit - before[name].Exit, after[name].Late - before[name].Late)));
    }

    /// <summary>
    /// Reads the attendance report for one day and group 18 and keys the three seeded members by
    /// last name; ToDictionary throws if a last name appears twice.
    /// </summary>
    private Task<(string, Dictionary<string, UserPresenceDTO>)> Report(DateTime day) =>
        _host.Call<IToolsService, (string, Dictionary<string, UserPresenceDTO>)>(async tools =>
        {
            var (council, rows) = await tools.GetUsersPresence(1, 1, new GetPresenceDTO { DateFrom = day, DateTo = day, GroupId = 18 });
            return (council, rows.Where(row => row.LastName is "Kowalski" or "Nowak" or "Wiśniewski").ToDictionary(row => row.LastName!));
        });

    [Fact]
    public async Task Quorum_is_enabled_and_disabled_and_the_partial_result_lists_the_members()
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        var sid = await SessionData.NewSession(_host, user, "Sesja z kworum", group: 18);
        await _host.Call<IPresenceService>(async presence =>
        {
            // Enabling twice in a row must not fail, and the second call leaves quorum active.
            await presence.EnableQourum(1, 1, sid);
            await presence.EnableQourum(1, 1, sid);
            Assert.True(await presence.IsQourumIsActive(1, 1, sid));
            var partial = await presence.GetPartialPresenceResult(user, sid);
            // The partial result lists all three group members by surname even before anyone is
            // marked present.
            Assert.Equal(new[] { "Kowalski", "Nowak", "Wiśniewski" }, partial.Select(person => person.Surname));
            Assert.DoesNotContain(partial, person => person.IsPresence);
            await presence.DisableQourum(1, 1, sid);
            Assert.False(await presence.IsQourumIsActive(1, 1, sid));
        });
    }
}
