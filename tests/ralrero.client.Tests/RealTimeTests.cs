/*
 * Subscribes to the client's discussion events and joins session 80. It then triggers asking,
 * granting and ending a speech through the back end's discussion service, waiting for one event
 * after each step. Each handler completes its TaskCompletionSource only once, so only the first
 * event of each kind is compared. Each wait is capped at fifteen seconds. The handlers are
 * attached before Connect, so an event sent just after the join is not missed.
 */
using ralrero.client.ResourceServices.Interfaces;
using ralrero.data.DTOs.InteractiveDTO;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.SignalRDTO.Discussion;
using ralrero.data.Services.Interfaces;

namespace ralrero.client.Tests;

/// <summary>
/// 002's real-time connection joined to session 80 gets the events that the back end's discussion
/// jobs send when Adam Mówca asks to speak, is given the floor and ends.
/// </summary>
public class RealTimeTests : IClassFixture<BackEndFixture>
{
    private static readonly TimeSpan Wait = TimeSpan.FromSeconds(15);
    private readonly BackEndFixture _fixture;

    public RealTimeTests(BackEndFixture fixture) => _fixture = fixture;

    [Fact]
    public async Task A_speech_given_and_ended_in_the_back_end_arrives_as_events()
    {
        var realTime = _fixture.Service<IeSesjaRealTime>();
        // RunContinuationsAsynchronously moves the awaiting test code off the thread that raises
        // the event. That way, continuing the test does not hold up the client's event handling.
        var listChanged = new TaskCompletionSource<IEnumerable<DiscussionItemDTO>>(TaskCreationOptions.RunContinuationsAsynchronously);
        var started = new TaskCompletionSource<DiscussActiveDTO>(TaskCreationOptions.RunContinuationsAsynchronously);
        var ended = new TaskCompletionSource<DiscussActiveDTO>(TaskCreationOptions.RunContinuationsAsynchronously);
        realTime.Events.Discussion.VoiceListChanged += (_, e) => listChanged.TrySetResult(e.List);
        realTime.Events.Discussion.StartSpeech += (_, e) => started.TrySetResult(e.Data);
        realTime.Events.Discussion.EndSpeech += (_, e) => ended.TrySetResult(e.Data);
        var (adminId, _) = await _fixture.BackEnd.Account(BackEndFixture.Login);
        var (_, speaker) = await _fixture.BackEnd.Account("mowca80");

        await realTime.Connect(BackEndFixture.Council);
        // Join idzie do huba bez czekania na odpowiedź.
        await Task.Delay(500);

        await _fixture.BackEnd.Call<IDiscussionService, DiscussAskDTO>(discussion => discussion.AddToDiscussionRequestList(speaker, BackEndFixture.Council, BackEndFixture.Council, 1));
        // The discussion id from this event is the one that the grant and end calls below use.
        var request = Assert.Single(await listChanged.Task.WaitAsync(Wait));
        Assert.Equal(speaker, request.UserId);

        await _fixture.BackEnd.Call<IDiscussionService, DiscussEndDTO>(discussion => discussion.GiveUserSpeech(adminId, speaker, request.DiscussionId!.Value, BackEndFixture.Council));
        var speech = await started.Task.WaitAsync(Wait);
        // The tuple checks the name, camera address, position and overlay that the back end
        // attaches to the started speech.
        Assert.Equal(("Adam", "127.0.0.80", 3, 2), (speech.Name, speech.CameraIp, speech.CameraPosition, speech.CameraOverlay));

        await _fixture.BackEnd.Call<IDiscussionService, DiscussEndDTO>(discussion => discussion.EndUserSpeech(adminId, speaker, request.DiscussionId.Value));
        // The end event must name the same discussion as the request.
        Assert.Equal(request.DiscussionId, (await ended.Task.WaitAsync(Wait)).DiscussionId);

        await realTime.Disconnect(BackEndFixture.Council);
    }
}
