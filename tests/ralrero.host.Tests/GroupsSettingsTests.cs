/*
 * Integration tests for the group, client-settings, bug-report, new-cadence and tools services.
 * They use the shared HostFixture, and the Call extensions resolve each service in a fresh request
 * scope. Most tests sign in as the second council's administrator and pass the returned UserDTO
 * into every call, so the council (Rid), cadence (Kid) and person (Lid) on that user decide which
 * rows a call reads or writes. Names get a UsersTests.Unique suffix so repeated runs on the same
 * database don't collide. Other assertions lean on seeded data: existing groups, session 1, the
 * integration settings and a client type name.
 */
using Microsoft.Extensions.DependencyInjection;
using ralrero.common.Exceptions;
using ralrero.data.DTOs.AuthDTO;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.GroupDTO;
using ralrero.data.DTOs.SettingsDTO.IntegratinDataAuth;
using ralrero.data.DTOs.NewCadenceDTO;
using ralrero.data.DTOs.SettingsDTO.CameraApiAddressSetting;
using ralrero.data.DTOs.SettingsDTO.ChartSetting;
using ralrero.data.DTOs.ToolsDTO;
using ralrero.data.Services.Interfaces;

namespace ralrero.host.Tests;

/// <summary>Groups, client settings, bug reports, a new cadence and the tools, mostly in the second council (admin2).</summary>
public class GroupsSettingsTests : IClassFixture<HostFixture>
{
    /// <summary>
    /// Holds the one service provider that every test in this class shares through IClassFixture.
    /// </summary>
    private readonly HostFixture _host;

    public GroupsSettingsTests(HostFixture host) => _host = host;

    [Fact]
    public async Task Group_is_added_read_updated_listed_and_deleted()
    {
        // SignIn decodes the user from the auth cookie, so its Lid, Rid and Kid are the ones the
        // services filter by.
        var (_, admin) = await _host.SignIn("admin2", "admin21234");
        // The unique suffix keeps the group name distinct across runs on the shared database.
        var name = UsersTests.Unique("Komisja Rewizyjna ");

        // The group starts with has_sessions false, and the returned DTO carries the new id that
        // every later call uses.
        var added = await _host.Call<IGroupsService, GroupItemDTO>(groups => groups.AddGroup(new GroupItemDTO { name = name, type = 2, color = "#336699", has_sessions = false, session_default_name = "Posiedzenie Komisji Rewizyjnej" }, admin));
        // The read-back happens in a separate scope, and the tuple compares name and color in one
        // assertion.
        Assert.Equal((name, "#336699"), await _host.Call<IGroupsService, (string?, string?)>(async groups => { var read = await groups.GetGroupById(added.id, admin); return (read.name, read.color); }));
        // The test expects the new group, still without sessions, to be absent from this listing.
        // After the update sets has_sessions true, the listing with the last argument true must
        // include it.
        Assert.DoesNotContain(await _host.Call<IGroupsService, List<GroupItemDTO>>(groups => groups.GetGroups(true, admin, false)), group => group.id == added.id);

        // The same name is sent again, so only color, has_sessions and the default place change.
        await _host.Call<IGroupsService>(groups => groups.UpdateGroup(added.id, new GroupItemDTO { name = name, type = 2, color = "#993366", has_sessions = true, session_default_place = "Sala nr 3" }, admin));
        Assert.Contains(await _host.Call<IGroupsService, List<GroupItemDTO>>(groups => groups.GetGroups(true, admin, true)), group => group.id == added.id && group.color == "#993366");
        // GetGroupsWithUser is read once and checked twice: the seeded council group must list the
        // signed-in person, and the new group has WithPeople false because nobody was added to it.
        var withUser = await _host.Call<IGroupsService, IEnumerable<AvailableGroupsDTO>>(groups => groups.GetGroupsWithUser(admin));
        Assert.Contains(withUser, group => group.Name == "Rada Gminy" && group.AvailablePeople.Any(person => person.Id == admin.Lid));
        Assert.Contains(withUser, group => group.Id == added.id && !group.WithPeople);

        await _host.Call<IGroupsService>(groups => groups.DeleteGroup(added.id, admin));
        // After deletion, reading by id throws NotFoundException rather than returning null.
        await Assert.ThrowsAsync<NotFoundException>(() => _host.Call<IGroupsService, GroupItemDTO>(groups => groups.GetGroupById(added.id, admin)));
    }

    [Fact]
    public async Task Session_groups_numbering_and_resolution_numbering_by_year_are_read_and_set()
    {
        // Signs in to both councils. Session 1 belongs to the first council, so the second
        // administrator is used to check a foreign session.
        var (_, admin) = await _host.SignIn("admin", "admin1234");
        var (_, admin2) = await _host.SignIn("admin2", "admin21234");

        // Assert.Single checks there is exactly one voting group and unwraps it to compare the
        // name.
        Assert.Equal("Rada Miejska", Assert.Single(await _host.Call<IGroupsService, List<GroupItemDTO>>(groups => groups.GetGroupsForVoting(1, admin))).name);
        // For a session of another council, GetGroupsBySession returns an empty list while
        // GetGroupsForVoting on the next line throws. The two methods treat a foreign session
        // differently.
        Assert.Empty(await _host.Call<IGroupsService, IEnumerable<GroupItemDTO>>(groups => groups.GetGroupsBySession(1, admin2)));
        await Assert.ThrowsAsync<NotFoundException>(() => _host.Call<IGroupsService, List<GroupItemDTO>>(groups => groups.GetGroupsForVoting(1, admin2)));
        // The public variant takes no user, so it is scoped only by the session id. It must report
        // group 1 with numbering on.
        var numbering = await _host.Call<IGroupsService, GroupAgendaNumerationDTO>(groups => groups.GetGroupNumerationPointsBySessionForPublic(1));
        Assert.Equal((1, true), (numbering.GroupId, numbering.IsNumbering));

        // The setting is switched on and then off, with a read after each, so both values are seen
        // and the test leaves it off.
        await _host.Call<IGroupsService>(groups => groups.SetResolutionBeginByYear(true, admin2));
        Assert.True(await _host.Call<IGroupsService, bool>(groups => groups.ResolutionBeginByYear(admin2)));
        await _host.Call<IGroupsService>(groups => groups.SetResolutionBeginByYear(false, admin2));
        Assert.False(await _host.Call<IGroupsService, bool>(groups => groups.ResolutionBeginByYear(admin2)));
    }

    [Fact]
    public async Task Client_settings_images_camera_address_client_type_and_voting_ip_are_saved_and_read()
    {
        var (_, admin) = await _host.SignIn("admin2", "admin21234");
        // The logo is a data URL over the 16 bytes of a new GUID, so each run stores a different
        // image and the equality checks below cannot pass on a leftover value.
        var logo = "data:image/png;base64," + Convert.ToBase64String(Guid.NewGuid().ToByteArray());

        // The chart type and camera address go through their own save methods, and both show up in
        // the combined results below.
        await _host.Call<IClientSettingsService>(settings => settings.SaveVotingChartTypeSetting(new ChartSettingDTO { ChartType = ChartTypes.Doughnut }, admin));
        await _host.Call<IClientSettingsService>(settings => settings.SaveCameraApiAddressSetting(new CameraApiAddressSettingsDTO { Address = "http://127.0.0.1:5200" }, admin));
        // SaveAllClientSetting returns the whole setting list. The test expects the chart type
        // saved above, stored under "VotingChartType" as "2", alongside the one setting passed
        // here.
        var saved = await _host.Call<IClientSettingsService, ClientSettingsDTO>(settings => settings.SaveAllClientSetting(new ClientSettingsDTO { Settings = new List<ClientSettingItemDTO> { new() { Name = "Stopka", Type = "string", Value = "Biuro Rady" } } }, admin));
        Assert.Contains(saved.Settings, setting => setting.Name == "VotingChartType" && setting.Value == "2");
        Assert.Contains(saved.Settings, setting => setting.Name == "Stopka" && setting.Value == "Biuro Rady");
        var integration = await _host.Call<IClientSettingsService, IntegrationDataAuthDTO>(settings => settings.GetIntegrationAuthData(admin));
        Assert.Equal((2, 2, "k2024mpr", "http://127.0.0.1:5200"), (integration.Rid, integration.Kid, integration.Token, integration.CameraApiAddress));
        Assert.Equal("Rada Gminy Małe Przykładowo", (await _host.Call<IClientSettingsService, ClientTypeDTO>(settings => settings.GetClientType(admin))).Name);

        // An ImageDTO without an Image is rejected with InvalidDataException.
        await Assert.ThrowsAsync<InvalidDataException>(() => _host.Call<IClientSettingsService>(settings => settings.SetLogoClientImage(new ImageDTO(), admin)));
        await _host.Call<IClientSettingsService>(settings => settings.SetLogoClientImage(new ImageDTO { Image = logo }, admin));
        await _host.Call<IClientSettingsService>(settings => settings.SetFooterClientImage(new ImageDTO { Image = "data:image/png;base64,c3RvcGth" }, admin));
        // The public getter takes the council id directly instead of a user.
        Assert.Equal(logo, (await _host.Call<IClientSettingsService, ImageDTO>(settings => settings.GetLogoClientImageForPublic(2))).Image);
        // Deleting the footer leaves its Image null, while the logo set earlier stays readable
        // through the user-scoped getter.
        await _host.Call<IClientSettingsService>(settings => settings.DeleteFooterClientImage(admin));
        Assert.Null((await _host.Call<IClientSettingsService, ImageDTO>(settings => settings.GetFooterClientImage(admin))).Image);
        Assert.Equal(logo, (await _host.Call<IClientSettingsService, ImageDTO>(settings => settings.GetLogoClientImage(admin))).Image);

        // The allowed voting IP is stored per client and read back as the same string.
        await _host.Call<IClientSettingsService>(settings => settings.SetVotingAlloweIp(admin, "127.0.0.2"));
        Assert.Equal("127.0.0.2", await _host.Call<IClientSettingsService, string>(settings => settings.GetVotingAlloweIp(admin)));
    }

    [Fact]
    public async Task Bug_report_needs_a_known_type_and_a_description()
    {
        var (_, admin) = await _host.SignIn("admin", "admin1234");
        // A single scope serves every call in this test, unlike the per-call scopes of Call.
        using var scope = _host.Request();
        var reports = scope.ServiceProvider.GetRequiredService<IReportBugService>();
        // The type is picked by its seeded name, so its id doesn't have to be known.
        var type = reports.GetAllTypes().First(type => type.Name == "Propozycja zmiany");

        // An unknown type id such as 999 gives NotFoundException even though the description is
        // valid.
        await Assert.ThrowsAsync<NotFoundException>(() => reports.Create(new ReportBugDTO { TypeId = 999, Description = "Opis" }, admin));
        // A description of only whitespace is rejected with InvalidDataException even with a known
        // type.
        await Assert.ThrowsAsync<InvalidDataException>(() => reports.Create(new ReportBugDTO { TypeId = type.Id, Description = " " }, admin));
        var report = await reports.Create(new ReportBugDTO { TypeId = type.Id, Description = "Prosimy o eksport listy obecności do PDF." }, admin);
        Assert.True(report.Id > 0);
        // The stored report is stamped with the current date; only the date part is compared.
        Assert.Equal(DateTime.Today, report.Date.Date);
    }

    [Fact]
    public async Task New_cadence_copies_a_group_with_its_members_and_adds_a_new_member_account()
    {
        var (_, admin) = await _host.SignIn("admin2", "admin21234");
        // The seeded council group in the current cadence, with its members, is the one copied
        // into the new cadence.
        var group = (await _host.Call<IGroupsService, IEnumerable<AvailableGroupsDTO>>(groups => groups.GetGroupsWithUser(admin))).First(group => group.Name == "Rada Gminy");
        var login = UsersTests.Unique("nowa");

        // The test expects this client to have no transmission settings before the cadence is
        // created.
        Assert.False(await _host.Call<INewCadenceCreatroService, bool>(cadences => cadences.CheckIfClientHasTransmissionSettings(admin)));
        // The call returns the new cadence id (Kid). It gets the group to copy and one new person
        // whose login also forms the e-mail address.
        var kid = await _host.Call<INewCadenceCreatroService, int>(cadences => cadences.CreateClientNewCadence(new CreateNewCadenceDTO
        {
            SessionGroups = new List<AvailableGroupsDTO> { group },
            NewUsers = new List<NewCadenceUsersDTO> { new() { Name = "Nowa", Surname = "Radna", Email = login + "@ralrero.local", Login = login } }
        }, admin));

        // The signed-in user still carries the old Kid, so a user pointing at the new cadence in
        // council 2 is built by hand.
        var inNewCadence = new UserDTO { Id = admin.Id, Lid = admin.Lid, Rid = 2, Kid = kid };
        // The new cadence must hold exactly one group, the copied one.
        var copied = Assert.Single(await _host.Call<IGroupsService, IEnumerable<AvailableGroupsDTO>>(groups => groups.GetGroupsWithUser(inNewCadence)));
        Assert.Equal("Rada Gminy", copied.Name);
        // Member ids are sorted on both sides so the comparison ignores order.
        Assert.Equal(group.AvailablePeople.Select(person => person.Id).Order(), copied.AvailablePeople.Select(person => person.Id).Order());
        using var scope = _host.Request();
        var users = scope.ServiceProvider.GetRequiredService<IUserService>();
        // The new member must exist as a contact in the new cadence, found by first and last name.
        Assert.Contains(await users.CheckContactExist(new PeopleFormDTO { first_name = "Nowa", last_name = "Radna" }, inNewCadence), person => person.first_name == "Nowa");
    }

    [Fact]
    public async Task Tools_show_activity_last_logins_and_the_version_history()
    {
        var (_, admin) = await _host.SignIn("admin2", "admin21234");

        // Użytkownicy i wykres to zapytania czytane dopiero przy odpowiedzi, jeszcze w zakresie żądania.
        var (users, chart) = await _host.Call<IToolsService, (List<UsersActivityDTO>, List<ChartDTO>)>(async tools => { var activity = await tools.GetUserActivityData(2, 2, DateTime.Now.AddMinutes(-1)); return (activity.Users!.ToList(), activity.Chart!.ToList()); });
        // The signed-in person must show at least one visit, and the chart must have an entry
        // labelled with that person's full name.
        Assert.Contains(users, user => user.Id == admin.Lid && user.VisitsCount > 0);
        Assert.Contains(chart, chart => chart.Label == "Ewa Gminna" && chart.Data > 0);
        var last = await _host.Call<IToolsService, IEnumerable<DateTime>>(tools => tools.GetUserLastLogin(admin.Lid!.Value, 1, 2));
        // The first returned login must fall within the last minute, which is the sign-in made at
        // the start of this test.
        Assert.InRange(last.First(), DateTime.Now.AddMinutes(-1), DateTime.Now);
        // With both numeric arguments 0, the detailed login list must still be non-empty.
        Assert.NotEmpty(await _host.Call<IToolsService, List<UserLoginsDTO>>(tools => tools.GetUserLastLoginDetail(admin.Lid!.Value, 0, 0)));
        // A negative second argument is rejected with InvalidDataException.
        await Assert.ThrowsAsync<InvalidDataException>(() => _host.Call<IToolsService, IEnumerable<DateTime>>(tools => tools.GetUserLastLogin(admin.Lid!.Value, -1, 2)));

        var description = UsersTests.Unique("Wersja 2.");
        // A non-public version entry is added.
        await _host.Call<IToolsService>(tools => tools.addVersionToHistory(new VersionsHistoryDT0 { Description = description, IsPublic = false, Time = DateTime.Today }, admin));
        // A plain administrator's listing must not include it.
        Assert.DoesNotContain(await _host.Call<IToolsService, List<VersionsHistoryDT0>>(tools => tools.getVersionsHistoryData(admin)), version => version.Description == description);
        // A user with only the mwc privilege set does see non-public entries. Lid is left unset
        // here.
        var mwc = new UserDTO { Id = admin.Id, Kid = admin.Kid, Rid = admin.Rid, Privileges = new PrivilegesDTO { mwc = true } };
        var added = (await _host.Call<IToolsService, List<VersionsHistoryDT0>>(tools => tools.getVersionsHistoryData(mwc))).Single(version => version.Description == description);
        // After deletion the entry is gone even from the mwc listing.
        await _host.Call<IToolsService>(tools => tools.deleteVersionFromHistory(added.Id, admin));
        Assert.DoesNotContain(await _host.Call<IToolsService, List<VersionsHistoryDT0>>(tools => tools.getVersionsHistoryData(mwc)), version => version.Id == added.Id);
    }
}
