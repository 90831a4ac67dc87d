using Microsoft.Extensions.DependencyInjection;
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
}
