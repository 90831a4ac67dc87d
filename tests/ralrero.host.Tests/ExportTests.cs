/*
 * Checks the Word exports of sessions: agenda, protocol, invitations, voting report and summary,
 * presence lists, metadata and account data. Each test builds its data through the services and
 * asks ISessionExportService for a (name, bytes, content type) tuple. Text opens those bytes as a
 * .docx and flattens the body to one line per top-level element, so the asserts are plain
 * substring checks. The voting tests use a finished seeded session found by its public code.
 */
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Validation;
using Microsoft.Extensions.DependencyInjection;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Services.Interfaces;

namespace ralrero.host.Tests;

public class ExportTests : IClassFixture<HostFixture>
{
    private readonly HostFixture _host;

    public ExportTests(HostFixture host) => _host = host;

    /// <summary>Opens the produced .docx and gives the text of its body, one paragraph a line.</summary>
    private static string Text((string Name, byte[] File, string ContentType) export)
    {
        // Replacing .docx with .doc first lets one EndsWith accept both a .doc and a .docx name.
        Assert.EndsWith(".doc", export.Name.Replace(".docx", ".doc"));
        using var document = WordprocessingDocument.Open(new MemoryStream(export.File), false);
        // Only direct children of the body are taken, so each paragraph or table becomes one line;
        // InnerText runs a table's cell texts together.
        return string.Join("\n", document.MainDocumentPart!.Document!.Body!.Elements().Select(element => element.InnerText));
    }

    private async Task<(UserDTO User, int Session, IServiceScope Scope, ISessionExportService Export)> Start(string name)
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        var sid = await SessionData.NewSession(_host, user, name);
        var scope = _host.Request();
        return (user, sid, scope, scope.ServiceProvider.GetRequiredService<ISessionExportService>());
    }

    [Fact]
    public async Task Agenda_and_protocol_hold_the_points_and_statements_of_the_session()
    {
        var (user, sid, scope, export) = await Start("Sesja eksportowana");
        using var _ = scope;
        var top = await SessionData.AddPoints(_host, user, sid, null, "Sprawozdanie z działalności burmistrza", "Wolne wnioski");
        // AddPoints returns the point tree, so the new subpoint is reached through the first
        // point's children; the next line goes one level deeper.
        var sub = (await SessionData.AddPoints(_host, user, sid, top[0].id, "Pytania do sprawozdania"))[0].children![0].id;
        var subSub = (await SessionData.AddPoints(_host, user, sid, sub, "Pytania o drogi gminne"))[0].children![0].children![0].id;
        // Statements are attached to the top point and to the third-level point. The protocol must
        // show both, so it has to include statements from every level.
        await scope.ServiceProvider.GetRequiredService<IStatementService>().AddOrUpdateStatement(top[0].id, new StatementDTO { Id = 0, Autor = 3, Description = "Radna Nowak pyta o inwestycje drogowe." }, user);
        await scope.ServiceProvider.GetRequiredService<IStatementService>().AddOrUpdateStatement(subSub, new StatementDTO { Id = 0, Autor = 2, Description = "Radny Kowalski pyta o remont drogi." }, user);

        var agenda = Text(await export.ExportSessionAgendaToWord(sid, user));
        Assert.Contains("Porządek obrad", agenda);
        Assert.Contains("Sprawozdanie z działalności burmistrza", agenda);
        Assert.Contains("Pytania do sprawozdania", agenda);
        Assert.Contains("referuje Jan Kowalski", agenda);

        var protocol = Text(await export.ExportSessionProtocolToWord(sid, user));
        Assert.Contains("Protokół", protocol);
        Assert.Contains("Radna Nowak pyta o inwestycje drogowe.", protocol);
        Assert.Contains("Radny Kowalski pyta o remont drogi.", protocol);
        Assert.Contains("Wolne wnioski", protocol);
        Assert.Contains("Przygotował: Anna Administracyjna", protocol);
    }

    [Fact]
    public async Task Invitation_has_a_page_for_each_invited_person()
    {
        var (user, sid, scope, export) = await Start("Sesja z zaproszeniami");
        using var _ = scope;
        var invitation = new SessionInvitationDTO { SessionId = sid, Header = "<p>Zapraszam na sesję</p>", Body = "<p>Porządek w załączeniu.</p>", Footer = "<p>Przewodniczący Rady</p>", PeopleList = new() { 2, 3 } };
        var exported = await export.ExportSessionInvitationToWord(sid, invitation, user);
        var text = Text(exported);
        // Reopens the bytes to validate the package against the Open XML schema; an empty list of
        // error descriptions means it passed.
        using (var document = WordprocessingDocument.Open(new MemoryStream(exported.Item2), false))
            Assert.Empty(new OpenXmlValidator().Validate(document).Select(error => error.Description));
        Assert.Contains("Sz. P. Jan Kowalski", text);
        Assert.Contains("Sz. P. Maria Nowak", text);
        Assert.Contains("Miejsce posiedzenia: Sala sesyjna ratusza", text);
        // The header text is expected once per invited person: two people, two copies. Split gives
        // one more part than there are matches, hence the minus one.
        Assert.Equal(2, text.Split("Zapraszam na sesję").Length - 1);

        invitation.PeopleList = new();
        // With an empty people list no addressed page is produced.
        Assert.DoesNotContain("Sz. P.", Text(await export.ExportSessionInvitationToWord(sid, invitation, user)));
    }

    [Fact]
    public async Task Voting_report_and_summary_hold_the_session_votings()
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        using var scope = _host.Request();
        var export = scope.ServiceProvider.GetRequiredService<ISessionExportService>();
        // Zakończona XI sesja z danych startowych (05-sessions.sql).
        var sid = (await scope.ServiceProvider.GetRequiredService<ISessionService>().GetSessionByCodeForPublic("sesja11kod")).Item1.id;
        // The seeded session's first point holds exactly one voting, and its id feeds the summary
        // export below.
        var voting = (await scope.ServiceProvider.GetRequiredService<IAgendasService>().GetAgendaListForSessionId(sid, user))[0].votings.Single();

        var report = Text(await export.ExportVotingReportBySession(sid, user));
        Assert.Contains("Sesja Rady Miejskiej w dniu", report);
        Assert.Contains("Głosowano w sprawie Głosowanie nad programem współpracy z organizacjami pozarządowymi", report);
        Assert.Contains("ZA: 2, PRZECIW: 1", report);

        // The summary's title and date are taken from the request DTO as given, and the asserts
        // below find them in the text.
        var summary = await export.ExportVotingSummaryToWord(new CreateWordTOExportVotingResultsDTO { gid = voting.Id!.Value, name = "Program współpracy", date = "2026-11-24", gtype = 3, mode = 2, isPublic = true }, user);
        // The file name is built from the voting id.
        Assert.Equal($"wyniki_glosowania_{voting.Id}.docx", summary.Item1);
        var text = Text(summary);
        Assert.Contains("Głosowano w sprawie: Program współpracy", text);
        Assert.Contains("Głosowanie z dnia: 2026-11-24", text);
    }

    [Fact]
    public async Task Presence_lists_and_metadata_hold_the_session_members()
    {
        var (user, sid, scope, export) = await Start("Sesja z listą obecności");
        using var _ = scope;
        // Member 2 is marked present and member 3 absent, which the time-based list prints as
        // "(obecny)" and "(nieobecny)".
        await scope.ServiceProvider.GetRequiredService<IPresenceService>().SavePresences(sid, new[] { new PresenceItemDTO { Id = 2, IsPresence = true }, new PresenceItemDTO { Id = 3, IsPresence = false } }, user);

        var list = Text(await export.ExportPresenceListToWord(user, sid));
        Assert.Contains("Lista obecności:", list);
        Assert.Contains("Kowalski Jan", list);

        var byTime = Text(await export.ExportPresenceListTimeToWord(user, sid));
        Assert.Contains("Kowalski Jan (obecny)", byTime);
        Assert.Contains("Nowak Maria (nieobecny)", byTime);

        var metadata = Text(await export.ExportSessionMetadataToWord(user, sid));
        Assert.Contains("Metryczka Posiedzenia", metadata);
        Assert.Contains("Rada Miejska w Przykładowie", metadata);
    }

    [Fact]
    public async Task Account_data_lists_the_members_sign_in_data()
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        using var scope = _host.Request();
        var export = scope.ServiceProvider.GetRequiredService<ISessionExportService>();

        // Account data for cadence 1 lists member logins but not the admin's. The trailing newline
        // keeps the negative check from matching a longer login that starts with admin.
        var newTerm = Text(await export.ExportUsersAccountInfosToWord(1, user));
        Assert.Contains("Login: radny1", newTerm);
        Assert.DoesNotContain("Login: admin\n", newTerm);
        Assert.Contains("KOD/TOKEN: k2024prz", newTerm);

        // The login list takes no cadence argument and includes the admin account as well as
        // members.
        var logins = Text(await export.ExportUsersLoginInfosToWord(user));
        Assert.Contains("Login: admin", logins);
        Assert.Contains("Login: radny3", logins);
    }
}
