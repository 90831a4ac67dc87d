/*
 * Drives a live discussion. LiveSession creates and activates a session with one active point.
 * Members then ask for the floor, withdraw, get it, receive extra time and end their speech, and a
 * guest gets the floor from the guest list. Every call goes through HostFixture.Call. The request
 * list, the current speaker and the combined discussion view are read back between steps, and a
 * presence change alters what the public view shows.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.InteractiveDTO;
using ralrero.data.Models;
using ralrero.data.Services.Interfaces;

namespace ralrero.host.Tests;

public class DiscussionTests : IClassFixture<HostFixture>
{
    // Tryb "Proszę o głos".
    private const int Type = 2;
    private readonly HostFixture _host;

    public DiscussionTests(HostFixture host) => _host = host;

    /// <summary>A new session of the cadence, held live, with its first point active (default discussion profile).</summary>
    private async Task<(UserDTO User, int Sid)> LiveSession(string name)
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        var sid = await SessionData.NewSession(_host, user, name);
        var pid = (await SessionData.AddPoints(_host, user, sid, null, "Dyskusja nad projektem uchwały"))[0].id;
        await _host.Call<ISessionService>(async sessions =>
        {
            await sessions.ActivateSession(sid, user);
            // The session is activated first and its only point is set active afterwards, so the
            // discussion calls have a live point to work on.
            await sessions.SetActivePoint(sid, pid, 1, 1, true);
        });
        return (user, sid);
    }

    [Fact]
    public async Task Members_ask_to_speak_withdraw_get_the_floor_with_more_time_and_end_their_speech()
    {
        var (user, sid) = await LiveSession("Sesja z dyskusją");
        await _host.Call<IDiscussionService>(async discussion =>
        {
            // A new request returns IsRequest 1 with AddToRequestList. Asking again as member 4
            // toggles it off, giving IsRequest 0 with RemovedFromList.
            Assert.Equal((1, DiscussAskStatus.AddToRequestList), await Ask(discussion, 2));
            Assert.Equal((1, DiscussAskStatus.AddToRequestList), await Ask(discussion, 3));
            Assert.Equal((1, DiscussAskStatus.AddToRequestList), await Ask(discussion, 4));
            Assert.Equal((0, DiscussAskStatus.RemovedFromList), await Ask(discussion, 4));
        });
        var requests = await _host.Call<IDiscussionService, List<DiscussionItemDTO>>(async discussion => (await discussion.GetCurrentRequestList(Type, user)).ToList());
        // Member 4 withdrew, so only members 2 and 3 remain, in the order they asked.
        Assert.Equal(new int?[] { 2, 3 }, requests.Select(item => item.UserId));
        // The default profile gives 300 seconds to this request type.
        Assert.Equal(("Proszę o głos", (short?)300), (requests[0].Type!.Name, requests[0].Seconds));
        var (jan, maria) = (requests[0].DiscussionId!.Value, requests[1].DiscussionId!.Value);

        await _host.Call<IDiscussionService>(async discussion =>
        {
            // The floor is given by the request's DiscussionId, so the speech comes from the
            // request list.
            Assert.Equal(DiscussAskStatus.GiveVoiceFromRequestList, (await discussion.GiveUserSpeech(user.Id, 2, jan, sid)).Status);
            var speaker = await discussion.GetActiveSpeechUser(1);
            Assert.Equal((2, "Kowalski", 300), (speaker.UserId, speaker.Surname, speaker.Seconds));
            Assert.True(await discussion.AddTimeForUserSpeaker(60, user.Id, 2));
            // The test expects the extra 60 seconds to move StartTime exactly 60 seconds later
            // instead of changing the speaker's Seconds.
            Assert.Equal(speaker.StartTime.AddSeconds(60), (await discussion.GetActiveSpeechUser(1)).StartTime);
        });

        // Maria Nowak wyszła z sali: jej zgłoszenie nie jest pokazywane.
        await _host.Call<IPresenceService>(presence => presence.DeleteUserPresence(user, sid, 3));
        var complex = await _host.Call<IDiscussionService, DiscussComplexDTO>(async discussion =>
        {
            var data = await discussion.GetComplexDiscussDataPublicEndpoint(sid, Type, 1);
            // The request list is turned into a list inside the delegate so it is read before Call
            // returns.
            data.DiscussRequestList = data.DiscussRequestList.ToList();
            return data;
        });
        Assert.Equal(2, complex.CurrentSpeech.UserId);
        // Member 2 is speaking, not waiting. Member 3's request is left out because that member is
        // no longer present.
        Assert.Empty(complex.DiscussRequestList);

        await _host.Call<IDiscussionService>(async discussion =>
        {
            Assert.Equal(DiscussAskStatus.EndUserSpeech, (await discussion.EndUserSpeech(user.Id, 2, jan)).Status);
            // The absent member's request can still be removed by its DiscussionId.
            Assert.Equal(DiscussAskStatus.RemovedFromList, (await discussion.RemoveFromDiscussionRequestList(user.Id, 3, maria)).Status);
            // With nobody speaking, GetActiveSpeechUser returns an object with UserId 0 rather
            // than null.
            Assert.Equal(0, (await discussion.GetActiveSpeechUser(1)).UserId);
            // This overload takes the session id along with the user and ids; no request is left
            // for it to list.
            Assert.Empty(await discussion.GetCurrentRequestList(sid, Type, user.Id, 1, 1));
        });
    }

    [Fact]
    public async Task A_favourite_guest_gets_the_floor_and_the_profiles_give_the_speech_times()
    {
        var (user, sid) = await LiveSession("Sesja z gośćmi");
        await _host.Call<IDiscussionService>(async discussion =>
        {
            // Gość ulubiony: przełącznik.
            var favourite = Assert.Single(discussion.GetAvailableGuestList(1), guest => guest.uid == 1).favourite;
            Assert.True(await discussion.AddUserToFavourite(1, 1));
            var guest = Assert.Single(discussion.GetAvailableGuestList(1), guest => guest.uid == 1);
            Assert.Equal(("Administracyjna", !favourite), (guest.last_name, guest.favourite));
            Assert.Equal(DiscussAskStatus.GiveVoiceFromGuestList, (await discussion.GiveUserSpeechFromGuestList(user.Id, 1, 1)).Status);

            // The guest given the floor shows as the current speaker, and the request list of this
            // new session is empty.
            var data = await discussion.GetComplexDiscussData(sid, Type, user.Id, 1, 1);
            Assert.Equal("Anna", data.CurrentSpeech.Name);
            Assert.Empty(data.DiscussRequestList);

            // There is exactly one profile, the default one, and it gives 300 seconds to a first
            // statement of this type, the same value the request list showed.
            var profile = Assert.Single(await discussion.GetDiscussionProfiles(user));
            Assert.True(profile.Defaults);
            Assert.Equal(300, profile.Limits.Single(limit => limit.Type == "Proszę o głos").FirstStatement);
            // The guest's speech is ended with the DiscussionId taken from the combined data.
            await discussion.EndUserSpeech(user.Id, 1, data.CurrentSpeech.DiscussionId);
        });
    }

    /// <summary>
    /// Reduces an answer to its IsRequest value and status so the tests can compare both in one
    /// tuple.
    /// </summary>
    private static async Task<(int, DiscussAskStatus?)> Ask(IDiscussionService discussion, int person)
    {
        var answer = await discussion.AddToDiscussionRequestList(person, 1, 1, Type);
        return (answer.IsRequest, answer.Status);
    }
}
