using Microsoft.Extensions.DependencyInjection;
using ralrero.common.Exceptions;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.Models;
using ralrero.data.Services.Interfaces;

namespace ralrero.host.Tests;

public class VotingTests : IClassFixture<HostFixture>
{
    private readonly HostFixture _host;

    public VotingTests(HostFixture host) => _host = host;

    [Fact]
    public async Task Votes_cast_by_admin_and_missing_votes_are_counted_when_the_voting_is_saved()
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        using var scope = _host.Request();
        var votings = scope.ServiceProvider.GetRequiredService<IVotingService>();

        var started = await votings.StartVote(1, 3, 1, user.Id, 1, 1);
        Assert.Equal(VotingInteractiveStatus.WaitingForVote, started.Status);
        await votings.SendVoteForUserByAdmin(new SendVoteFroUserByAdmin { SessionId = 1, PointId = 3, VotingId = 1, UserId = 2, OptionId = 1 }, user, "127.0.0.1");
        await votings.SendVoteForUserByAdmin(new SendVoteFroUserByAdmin { SessionId = 1, PointId = 3, VotingId = 1, UserId = 3, OptionId = 2 }, user, "127.0.0.1");
        await votings.SaveVote(1, 3, 1, 1, 1);

        var summary = await votings.GetVotingSummaryResults(1, 2, false, 1);
        var counts = summary.options.ToDictionary(option => option.Option!, option => option.Count);
        Assert.Equal(1, counts["ZA"]);
        Assert.Equal(1, counts["PRZECIW"]);
        // Piotr Wiśniewski (radny3) did not vote.
        Assert.Equal(1, counts["BRAK GŁOSU"]);
    }

    private static addVotingDTO Voting(int sid, string name, int mode = 2, bool check_presence = false, bool is_public = true) => new()
    {
        sid = sid, name = name, selected = mode, check_presence = check_presence, is_public_voting = is_public, is_application = false,
        is_special_voting = false, description = "TAK\r\nNIE", selected_groups = new List<int?> { 1 }
    };

    [Fact]
    public async Task Votings_are_defined_renamed_reordered_moved_and_deleted()
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        var sid = await SessionData.NewSession(_host, user, "Sesja z głosowaniami");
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
        await votings.EditVotingName(p1, new EditVotingNameDTO { Id = added.id, Sid = sid, Name = "Głosowanie nad autopoprawką" }, user);
        var metadata = await votings.GetVotingMetadata(user, added.id, p1, sid);
        Assert.Equal("Głosowanie nad autopoprawką", metadata.Name);
        Assert.Equal(new[] { "TAK", "NIE" }, metadata.Options.Select(option => option.Option));

        var many = new AddMultipleVotingsDTO { Sid = sid, Votings = new() { "Wniosek formalny", "Wniosek o przerwę" }, Answers = new() { "ZA", "PRZECIW" } };
        await votings.AddMultipleVotings(p1, many, user);
        var names = new[] { "Głosowanie nad autopoprawką", "Wniosek formalny", "Wniosek o przerwę" };
        var list = await votings.GetVotingForAgenda(new Punkty { Id = p1 }, user);
        Assert.Equal(names, list.Select(voting => voting.Name).Order());

        list.ForEach(voting => (voting.Order, voting.SessionId) = (Array.IndexOf(names, voting.Name) + 1, sid));
        await votings.ReorderVotings(p1, list, user);
        Assert.Equal(names, (await votings.GetVotingForAgenda(new Punkty { Id = p1 }, user)).Select(voting => voting.Name));

        await votings.DragVotingToOtherPoint(sid, new DragVotingToPointDTO { Id = added.id, Pid = p1, NewPid = p2 }, user);
        Assert.Equal(added.id, Assert.Single(await votings.GetVotingForAgenda(new Punkty { Id = p2 }, user)).Id);
        await votings.AddVotingToMultiplePoints(sid, new AddVotingsToMultiplePointsDTO { pids = new List<int> { p1, p2 }, selected = 2, selected_groups = new List<int?> { 1 } }, user);
        Assert.Equal(2, (await votings.GetVotingForAgenda(new Punkty { Id = p2 }, user)).Count);
        Assert.Contains(await votings.GetAllVotingsInSession(sid, new List<int> { 1 }), voting => voting.name == "Uchwała w sprawie opłat" && voting.selected_groups.SequenceEqual(new int?[] { 1 }));

        await votings.DeleteVoting(added.id, p2, user);
        Assert.DoesNotContain(await votings.GetVotingForAgenda(new Punkty { Id = p2 }, user), voting => voting.Id == added.id);
        await Assert.ThrowsAsync<NotFoundException>(() => votings.GetVotingData(user, added.id, p2, sid));
    }
}
