/*
 * Integration tests that drive the voting service through a host fixture shared by every test in
 * the class. Each test signs in as admin and makes its calls through a request scope or through
 * _host.Call, checking the results with xUnit asserts. Most tests build their own session and
 * points in group 18 with the SessionData helpers; the first test uses session 1, point 3 and
 * voting 1 straight from seeded data. The calls follow a fixed order: a voting is added, started,
 * given admin votes and saved before its summary, per-user results, copies or exports are read.
 */
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.DependencyInjection;
using ralrero.common.Exceptions;
using ralrero.data.DataAccess;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.PublicDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.DTOs.VotingDTO;
using ralrero.data.Enums;
using ralrero.data.Models;
using ralrero.data.Services.Interfaces;

namespace ralrero.host.Tests;

/// <summary>
/// IClassFixture hands one HostFixture to every test here, so data added by one test stays in the
/// database that later tests read.
/// </summary>
public class VotingTests : IClassFixture<HostFixture>
{
    // Komisja Rewizyjna (06-voting.sql): radni 2, 3 i 4.
    private const int Group = 18;
    private readonly HostFixture _host;

    public VotingTests(HostFixture host) => _host = host;

    [Fact]
    public async Task Votes_cast_by_admin_and_missing_votes_are_counted_when_the_voting_is_saved()
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        using var scope = _host.Request();
        var votings = scope.ServiceProvider.GetRequiredService<IVotingService>();

        // Session 1, point 3 and voting 1 are the ids the admin votes below also carry; the
        // started voting must report WaitingForVote before votes are accepted.
        var started = await votings.StartVote(1, 3, 1, user.Id, 1, 1);
        Assert.Equal(VotingInteractiveStatus.WaitingForVote, started.Status);
        await votings.SendVoteForUserByAdmin(new SendVoteFroUserByAdmin { SessionId = 1, PointId = 3, VotingId = 1, UserId = 2, OptionId = 1 }, user, "127.0.0.1");
        await votings.SendVoteForUserByAdmin(new SendVoteFroUserByAdmin { SessionId = 1, PointId = 3, VotingId = 1, UserId = 3, OptionId = 2 }, user, "127.0.0.1");
        // Saving the voting is the step the test name relies on: group members with no vote are
        // counted only once the voting is saved.
        await votings.SaveVote(1, 3, 1, 1, 1);

        // The voting id comes first here, as gid does in the other summary calls; the third
        // argument is true only in the presence-check test, which also asserts an NIEOBECNI count.
        var summary = await votings.GetVotingSummaryResults(1, 2, false, 1);
        // Options are keyed by their text, so a missing option makes the lookups below throw and
        // fail the test.
        var counts = summary.options.ToDictionary(option => option.Option!, option => option.Count);
        Assert.Equal(1, counts["ZA"]);
        Assert.Equal(1, counts["PRZECIW"]);
        // Piotr Wiśniewski (radny3) did not vote, nor did members other tests add to the council's group.
        Assert.True(counts["BRAK GŁOSU"] >= 1);
    }

    /// <summary>
    /// Builds the form used by most tests: mode 2 by default, group 18 only, with TAK/NIE as the
    /// typed answers; the third test shows AddVoting in mode 2 returns ZA/PRZECIW/WSTRZYMUJĘ SIĘ
    /// instead, while an update in mode 1 keeps TAK/NIE.
    /// </summary>
    private static addVotingDTO Voting(int sid, string name, int mode = 2, bool check_presence = false, bool is_public = true) => new()
    {
        sid = sid, name = name, selected = mode, check_presence = check_presence, is_public_voting = is_public, is_application = false,
        is_special_voting = false, description = "TAK\r\nNIE", selected_groups = new List<int?> { Group }
    };

    [Fact]
    public async Task Double_majority_needs_more_than_half_of_the_votes_besides_more_than_half_of_the_weight()
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        var sid = await SessionData.NewSession(_host, user, "Sesja z głosowaniem ważonym", group: Group);
        var pid = (await SessionData.AddPoints(_host, user, sid, null, "Uchwała podejmowana podwójną większością"))[0].id;
        // AddVoting returns the saved form, and its id becomes the gid used to find the answer
        // rows below.
        var gid = (await _host.Call<IVotingService, addVotingDTO>(votings => votings.AddVoting(pid, Voting(sid, "Głosowanie ważone"), user))).id;

        using var scope = _host.Request();
        // The answer rows are edited straight through the EF context, so counts and weights are
        // set without running a vote.
        var context = scope.ServiceProvider.GetRequiredService<ralreroContext>();
        // Jeden głos ZA o wadze 5 wobec dwóch PRZECIW o wadze 1: większość wag bez większości głosów.
        foreach (var option in await context.GlosowaniaOdpowiedzis.Where(option => option.Gid == gid).ToListAsync())
            (option.Ile, option.Waga) = option.Wybor == "ZA" ? ((short)1, 5m) : option.Wybor == "PRZECIW" ? ((short)2, 2m) : ((short)0, 0m);
        // The edited counts and weights have to be saved before the summary reads the answer rows.
        await context.SaveChangesAsync();

        var summary = await scope.ServiceProvider.GetRequiredService<IVotingService>().GetVotingSummaryResults(gid, 2, false, 1);
        // The verdict is compared as exact text, so any change to the message wording fails this
        // test.
        Assert.Equal("Nie podjęto, ponieważ nie uzyskano warunku podwójnej większości głosów", summary.msg_result);
    }

    [Fact]
    public async Task Votings_are_defined_renamed_reordered_moved_and_deleted()
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        var sid = await SessionData.NewSession(_host, user, "Sesja z głosowaniami", group: Group);
        var points = await SessionData.AddPoints(_host, user, sid, null, "Uchwała w sprawie podatków", "Uchwała w sprawie opłat");
        var (p1, p2) = (points[0].id, points[1].id);

        using var scope = _host.Request();
        var votings = scope.ServiceProvider.GetRequiredService<IVotingService>();
        var added = await votings.AddVoting(p1, Voting(sid, "Głosowanie nad projektem"), user);
        Assert.Equal("ZA\r\nPRZECIW\r\nWSTRZYMUJĘ SIĘ", added.description);

        var form = Voting(sid, "Głosowanie nad poprawką", mode: 1);
        form.id = added.id;
        var updated = await votings.UpdateVoting(p1, form, user);
        Assert.Equal("TAK\r\nNIE", updated.description);
        // Głosowanie punktu innej sesji nie zmienia się przez sesję, do której nie należy.
        var foreign = Voting(await SessionData.NewSession(_host, user, "Sesja bez tego głosowania", group: Group), "Głosowanie z innej sesji");
        foreign.id = added.id;
        await Assert.ThrowsAsync<NotFoundException>(() => votings.UpdateVoting(p1, foreign, user));
        await votings.EditVotingName(p1, new EditVotingNameDTO { Id = added.id, Sid = sid, Name = "Głosowanie nad autopoprawką" }, user);
        var metadata = await votings.GetVotingMetadata(user, added.id, p1, sid);
        Assert.Equal("Głosowanie nad autopoprawką", metadata.Name);
        // The options come back in the order they appear in the TAK/NIE description.
        Assert.Equal(new[] { "TAK", "NIE" }, metadata.Options.Select(option => option.Option));

        var many = new AddMultipleVotingsDTO { Sid = sid, Votings = new() { "Wniosek formalny", "Wniosek o przerwę" }, Answers = new() { "ZA", "PRZECIW" } };
        await votings.AddMultipleVotings(p1, many, user);
        var names = new[] { "Głosowanie nad autopoprawką", "Wniosek formalny", "Wniosek o przerwę" };
        var list = await votings.GetVotingForAgenda(new Punkty { Id = p1 }, user);
        // Order() sorts the names, which in names already appear alphabetically, so only the set
        // of votings on p1 is checked here.
        Assert.Equal(names, list.Select(voting => voting.Name).Order());

        // Each voting gets a 1-based Order equal to its position in names, e.g. "Wniosek o
        // przerwę" gets 3.
        list.ForEach(voting => (voting.Order, voting.SessionId) = (Array.IndexOf(names, voting.Name) + 1, sid));
        await votings.ReorderVotings(p1, list, user);
        // No sorting here: the agenda must now come back in the Order values just set.
        Assert.Equal(names, (await votings.GetVotingForAgenda(new Punkty { Id = p1 }, user)).Select(voting => voting.Name));

        await votings.DragVotingToOtherPoint(sid, new DragVotingToPointDTO { Id = added.id, Pid = p1, NewPid = p2 }, user);
        // After the drag, p2 holds exactly the moved voting.
        Assert.Equal(added.id, Assert.Single(await votings.GetVotingForAgenda(new Punkty { Id = p2 }, user)).Id);
        // A new voting is added to each of p1 and p2 in mode 2 for group 18, which gives p2 its
        // second voting.
        await votings.AddVotingToMultiplePoints(sid, new AddVotingsToMultiplePointsDTO { pids = new List<int> { p1, p2 }, selected = 2, selected_groups = new List<int?> { Group } }, user);
        Assert.Equal(2, (await votings.GetVotingForAgenda(new Punkty { Id = p2 }, user)).Count);
        // The added voting takes its name from the point it was added to.
        Assert.Contains(await votings.GetAllVotingsInSession(sid, new List<int> { Group }), voting => voting.name == "Uchwała w sprawie opłat" && voting.selected_groups.SequenceEqual(new int?[] { Group }));
        // p2 then holds the dragged voting in mode 1 and the added one in mode 2.
        Assert.Equal(new int?[] { 1, 2 }, (await votings.GetVotingsMetadata(new[] { p2 })).Select(voting => voting.Mode!.Id).Order());
        // Every voting in the session moves to group 2, which the next assert checks for each
        // voting listed.
        await votings.UpdateVotingsGroupsForSession(new List<int> { 2 }, sid);
        Assert.All(await votings.GetAllVotingsInSession(sid, new List<int> { 2 }), voting => Assert.Equal(new int?[] { 2 }, voting.selected_groups));

        await votings.DeleteVoting(added.id, p2, user);
        Assert.DoesNotContain(await votings.GetVotingForAgenda(new Punkty { Id = p2 }, user), voting => voting.Id == added.id);
        // After deletion, loading the voting's data throws NotFoundException.
        await Assert.ThrowsAsync<NotFoundException>(() => votings.GetVotingData(user, added.id, p2, sid));
    }

    [Fact]
    public async Task Presence_check_voting_counts_the_absent_leaves_out_the_excluded_and_gives_results_and_the_verdict()
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        var sid = await SessionData.NewSession(_host, user, "Sesja ze sprawdzeniem obecności", group: Group);
        var pid = (await SessionData.AddPoints(_host, user, sid, null, "Sprawdzenie obecności"))[0].id;

        using var scope = _host.Request();
        var votings = scope.ServiceProvider.GetRequiredService<IVotingService>();
        var gid = (await votings.AddVoting(pid, Voting(sid, "Głosowanie ze sprawdzeniem obecności", check_presence: true), user)).id;
        var eligible = (await votings.GetUsersListForExcluted(gid, sid)).ToList();
        Assert.Equal(new[] { 2, 3, 4 }, eligible.Select(person => person.UserId).Order());
        eligible.ForEach(person => person.Excluded = person.UserId == 4);
        // Only user 4 is marked excluded, and the call returns 1.
        Assert.Equal(1, await votings.ExcludeUsersFromVoting(gid, sid, eligible, user));

        await _host.Call<IVotingService>(votings => votings.StartVote(sid, pid, gid, user.Id, 1, 1));
        await _host.Call<IVotingService>(votings => votings.CancelVote(sid, pid, gid, user.Id, 1, 1));
        // Cancelling a started voting sets its interactive status back to NONE.
        Assert.Equal(VotingInteractiveStatus.NONE, (await _host.Call<IVotingService, VotingInteractiveDTO>(votings => votings.GetVotingDataForInteractive(sid, pid, gid, 1, 1))).Status);
        var saved = await _host.Call<IVotingService, VotingInteractiveDTO>(async votings =>
        {
            await votings.StartVote(sid, pid, gid, user.Id, 1, 1);
            // The first available answer is ZA, matching the option order returned for mode 2.
            var za = (await votings.GetVotingAvailableAnswers(gid)).First().Id!.Value;
            await votings.SendVoteForUserByAdmin(new SendVoteFroUserByAdmin { SessionId = sid, PointId = pid, VotingId = gid, UserId = 2, OptionId = za }, user, "127.0.0.1");
            return await votings.SaveVote(sid, pid, gid, 1, 1);
        });
        Assert.Equal(VotingInteractiveStatus.VoteResults, saved.Status);

        // A fresh scope is opened so the results below are read only after the saving scope is
        // done.
        using var later = _host.Request();
        votings = later.ServiceProvider.GetRequiredService<IVotingService>();
        // Maria Nowak (3) nie głosowała: nieobecna; Piotr Wiśniewski (4) wyłączony z głosowania.
        var summary = await votings.GetVotingSummaryResults(gid, 2, true, 1);
        var counts = summary.options.ToDictionary(option => option.Option!, option => option.Count);
        // With the presence check on, user 3 who did not vote counts as NIEOBECNI rather than BRAK
        // GŁOSU, and excluded user 4 is in no count.
        Assert.Equal((1, 0, 1, 0), (counts["ZA"], counts["PRZECIW"], counts["NIEOBECNI"], counts["BRAK GŁOSU"]));
        Assert.Equal("Podjęto zwykłą (względną) większością głosów", summary.msg_result);
        Assert.Equal(2, summary.statutory_majority);
        Assert.Equal(4, Assert.Single(summary.excluded_users!).UserId);
        // Only user 2 appears in the summary's user list, with a For answer.
        Assert.Equal((2, (short)VotingAnswerEnum.For), summary.users!.Select(person => (person.UserId, person.Response)).Single());

        // Per-user results still give user 3 LackVote although the summary counts them as absent.
        var results = (await votings.GetVoteResult(sid, pid, gid, 1, 1)).ToDictionary(person => person.UserId, person => person.Response);
        Assert.Equal((short)VotingAnswerEnum.For, results[2]);
        Assert.Equal((short)VotingAnswerEnum.LackVote, results[3]);
        var block = Assert.Single(await votings.GetPointBlockSummaryResults(pid, sid));
        Assert.Equal(1, block.results.Single(option => option.Name == "ZA").Count);
        var publicView = await votings.GetVotingDataForPublic(new PublicTokenDTO { SessionId = sid, PointId = pid, ElemId = gid });
        Assert.Equal(new[] { "ZA", "PRZECIW", "WSTRZYMUJĘ SIĘ" }, publicView.Options.Select(option => option.Option));

        var present = await later.ServiceProvider.GetRequiredService<IPresenceService>().GetCurrentPresences(sid, user);
        // After the presence-check voting only user 2, the one who voted, is marked present.
        Assert.Equal(new[] { 2 }, present.Where(person => person.IsPresence).Select(person => person.Id));
    }

    [Fact]
    public async Task Secret_voting_hides_the_answers_its_results_go_to_another_sessions_point_and_votings_are_copied()
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        var sid = await SessionData.NewSession(_host, user, "Sesja z głosowaniem tajnym", group: Group);
        var pid = (await SessionData.AddPoints(_host, user, sid, null, "Wybór przewodniczącego", "Kopia wyboru"))[0].id;
        // The copy target is the session's second agenda item, read back from the agenda list
        // since only the first point id is kept above.
        var copyPid = (await _host.Call<IAgendasService, List<AgendaDTO>>(agenda => agenda.GetAgendaListForSessionId(sid, user)))[1].id;
        var sid2 = await SessionData.NewSession(_host, user, "Sesja, do której trafiają wyniki", group: Group);
        var pid2 = (await SessionData.AddPoints(_host, user, sid2, null, "Informacja o wynikach głosowań"))[0].id;

        var gid = await _host.Call<IVotingService, int>(async votings =>
        {
            Assert.Contains(await votings.GetVotignModesAsync(), mode => mode.Id == 3 && mode.Type == "bezwzględną większością głosów");
            var id = (await votings.AddVoting(pid, Voting(sid, "Głosowanie tajne", is_public: false), user)).id;
            // Votings of pid are copied to copyPid in the same session before the vote is started,
            // and the next assert expects exactly one copy with the same name.
            await votings.CopyVotings(new List<AgendaCopiedItemDTO> { new() { SourceAgendaId = pid, DestinationAgendaId = copyPid } }, sid, user, CopyElementType.CopyPointInTheSameSession);
            await votings.StartVote(sid, pid, id, user.Id, 1, 1);
            return id;
        });
        Assert.Equal("Głosowanie tajne", Assert.Single(await _host.Call<IVotingService, List<SessionPointVotingBasicDTO>>(votings => votings.GetVotingForAgenda(new Punkty { Id = copyPid }, user))).Name);

        var result = await _host.Call<IVotingService, IEnumerable<VotingUsers>>(async votings =>
        {
            var przeciw = (await votings.GetVotingAvailableAnswers(gid)).Single(option => option.Option == "PRZECIW").Id!.Value;
            await votings.SendVoteForUserByAdmin(new SendVoteFroUserByAdmin { SessionId = sid, PointId = pid, VotingId = gid, UserId = 3, OptionId = przeciw }, user, "127.0.0.1");
            await votings.SaveVote(sid, pid, gid, 1, 1);
            return await votings.GetVoteResult(sid, pid, gid, 1, 1);
        });
        // In the secret voting user 3's result is LackAwensers, not the PRZECIW answer sent for
        // them.
        Assert.Equal((short)VotingAnswerEnum.LackAwensers, result.Single(person => person.UserId == 3).Response);

        await _host.Call<IVotingService>(async votings =>
        {
            // The suggested export name is the name of the voting's group.
            Assert.Equal(new[] { "Komisja Rewizyjna" }, await votings.GetExportVotingDefaultName(sid, pid, gid, user));
            await votings.ExportVotingResultsToOtherSelectedSessionPoint(sid, new ExportVotingRresultsToOtherSessionDTO { SidTo = sid2, PointFrom = pid, PointTo = pid2, VotingId = gid, Name = "Wynik wyboru przewodniczącego" }, user);
        });
        // The exported entry keeps the voting id as Id, while its ElemId is the key passed to the
        // removal below.
        var exported = Assert.Single((await _host.Call<IAgendasService, AgendaDTO>(agenda => agenda.GetAgendaByIdAndSession(sid2, pid2, user))).exported_votings_results);
        Assert.Equal(("Wynik wyboru przewodniczącego", gid), (exported.Name, exported.Id));
        await _host.Call<IVotingService>(votings => votings.RemoveExportedVotingFromSessionPoint(sid2, new RemoveExportedVotingDTO { Id = exported.ElemId, Gid = gid, Pid = pid2, Sid = sid2 }, user));
        Assert.Empty((await _host.Call<IAgendasService, AgendaDTO>(agenda => agenda.GetAgendaByIdAndSession(sid2, pid2, user))).exported_votings_results);
    }
}
