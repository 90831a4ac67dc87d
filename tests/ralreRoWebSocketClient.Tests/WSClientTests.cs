/*
 * Tests the socket.io client as the DI container builds it, against SocketIoServerFixture. Each
 * fact connects a client to a room numbered by its own rid, has the server send pipe-separated
 * commands to that room and awaits the matching client events. Once turns the first raise of one
 * event into a task with a 10 s limit, and Connected waits both for the client's connected event
 * and for the server's "joined <rid>" line before any command is sent.
 */
using Microsoft.Extensions.DependencyInjection;
using ralreRo.WebSocketClient.Enums;
using ralreRo.WebSocketClient.Events.Args;
using ralreRo.WebSocketClient.Interface;
using ralreRo.WebSocketClient.ServiceCollectionExtensions;

namespace ralreRoWebSocketClient.Tests;

/// <summary>
/// One server is shared by all facts; distinct rids keep their rooms apart.
/// </summary>
public class WSClientTests : IClassFixture<SocketIoServerFixture>
{
    private readonly SocketIoServerFixture _server;

    public WSClientTests(SocketIoServerFixture server) => _server = server;

    /// <summary>
    /// Each call builds its own service provider, so clients share no state.
    /// </summary>
    private static IeSesjaWSClient NewClient()
    {
        var services = new ServiceCollection();
        services.AddLogging();
        services.AddeSesjaWebSocket();
        return services.BuildServiceProvider().GetRequiredService<IeSesjaWSClient>();
    }

    /// <summary>
    /// TrySetResult keeps only the first raise and ignores later ones;
    /// RunContinuationsAsynchronously keeps awaiting code from running inside the client's event
    /// raise; WaitAsync throws TimeoutException after 10 s. The handler stays subscribed.
    /// </summary>
    private static Task<T> Once<T>(Action<EventHandler<T>> subscribe)
    {
        var raised = new TaskCompletionSource<T>(TaskCreationOptions.RunContinuationsAsynchronously);
        subscribe((_, args) => raised.TrySetResult(args));
        return raised.Task.WaitAsync(TimeSpan.FromSeconds(10));
    }

    private async Task<IeSesjaWSClient> Connected(int rid)
    {
        var client = NewClient();
        // Subscribed before Connect so an early connected event is not missed.
        var connected = Once<SocketConnectedArgs>(h => client.Events.SocketConnected += h);
        client.SetConnectionParamater(_server.Address, rid);
        await client.Connect();
        await connected;
        // Waiting for the server's join line ensures commands sent to the room reach this client.
        await _server.WaitForLine(l => l == "joined " + rid);
        return client;
    }

    [Fact]
    public async Task JoinsTheCouncilRoomAndRaisesEachCommand()
    {
        var client = await Connected(4);
        var events = client.Events;
        // Every event is subscribed before any command is sent, so no raise is missed.
        var active = Once<GetActiveUsersArgs>(h => events.GetActiveUsers += h);
        var listChanged = Once<DiscussionListChangedArgs>(h => events.DiscussionListChanged += h);
        var voteStart = Once<VoteStartRequestArgs>(h => events.VoteStartRequest += h);
        var voteResult = Once<VoteResultRequestArgs>(h => events.VoteResultRequest += h);
        var voteCancel = Once<VoteCancelRequestArgs>(h => events.VoteCancelRequest += h);
        var quorum = Once<CheckQuorumStartArgs>(h => events.CheckQuorumStart += h);
        var unknown = Once<UnknownCommandArgs>(h => events.UnknownCommand += h);
        var disconnected = Once<SocketDisconnectedArgs>(h => events.SocketDisconnected += h);

        // Expected mapping traced by the asserts: "api_dlistchanged|17|2" gives UserId 17 and
        // UserMicOn, "glosowanie|7|tok123|1" gives vote 7, token tok123 and a presence check,
        // "kw_open|9" gives quorum 9, and "hello|4" is raised as unknown with its full text.
        foreach (var command in new[] { "getactive", "api_dlistchanged|17|2", "glosowanie|7|tok123|1",
                     "voteresult", "cancelvote", "kw_open|9", "hello|4" })
            _server.Send(4, command);

        await active;
        var changed = await listChanged;
        Assert.Equal((17, DiscussState.UserMicOn), (changed.UserId, changed.State));
        var vote = await voteStart;
        Assert.Equal((7, "tok123", true), (vote.VoteID, vote.VoteToken, vote.IsCheckPresent));
        await voteResult;
        await voteCancel;
        Assert.Equal(9, (await quorum).QuorumID);
        Assert.Equal("hello|4", (await unknown).Commnad);

        await client.Disconnect();
        await disconnected;
    }

    [Fact]
    public async Task DropsIncompleteCommandsAndOtherEvents()
    {
        var client = await Connected(5);
        var raised = new List<string>();
        client.Events.DiscussionListChanged += (_, _) => raised.Add("DiscussionListChanged");
        client.Events.CheckQuorumStart += (_, _) => raised.Add("CheckQuorumStart");
        client.Events.GetActiveUsers += (_, _) => raised.Add("GetActiveUsers");
        client.Events.UnknownCommand += (_, _) => raised.Add("UnknownCommand");
        var voteCancel = Once<VoteCancelRequestArgs>(h => client.Events.VoteCancelRequest += h);

        // None of the first four may raise an event; "api_dlistchanged|3" and "kw_open" lack
        // fields and user 0 is dropped. The cancelvote sent last marks the end: once its event
        // arrives, the earlier commands are taken as handled, which relies on the client handling
        // commands in order.
        foreach (var command in new[] { "api_dlistchanged|0|2", "api_dlistchanged|3", "kw_open", "!inny getactive", "cancelvote" })
            _server.Send(5, command);

        await voteCancel;
        Assert.Empty(raised);
        await client.Disconnect();
    }

    [Fact]
    public async Task VoteWithoutFourthFieldIsNoPresenceCheck()
    {
        var client = await Connected(6);
        var voteStart = Once<VoteStartRequestArgs>(h => client.Events.VoteStartRequest += h);

        // Only three fields, so IsCheckPresent must come out false.
        _server.Send(6, "glosowanie|8|abc");

        Assert.False((await voteStart).IsCheckPresent);
        await client.Disconnect();
    }

    [Fact]
    public async Task ConnectBeforeParametersDoesNothing()
    {
        // SetConnectionParamater is never called, so Connect and Disconnect must return without
        // raising SocketConnected.
        var client = NewClient();
        var connected = false;
        client.Events.SocketConnected += (_, _) => connected = true;

        await client.Connect();
        await client.Disconnect();

        Assert.False(connected);
    }
}
