/*
 * Covers the smaller services tied to sessions: statements and notes on an agenda point,
 * placeholder boards with stored image files and activation on a live session, custom CSS
 * revisions, news, global search and session protocols. Most tests start from SessionWithPoint. It
 * signs in as admin and creates a new session with one point through SessionData, so each test
 * works on its own data. File builds in-memory uploads, which the placeholder and protocol
 * services take as form files. Each test resolves its services from one request scope of the
 * shared fixture.
 */
using System.Text;
using Microsoft.AspNetCore.Http;
using Microsoft.Extensions.DependencyInjection;
using Microsoft.Extensions.Primitives;
using ralrero.common.Exceptions;
using ralrero.data.DTOs.CustomCssDTO;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.PlaceholderDTO;
using ralrero.data.DTOs.ProtocolDTO;
using ralrero.data.DTOs.SearchDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Services.Interfaces;

namespace ralrero.host.Tests;

public class StatementsNotesTests : IClassFixture<HostFixture>
{
    private readonly HostFixture _host;

    public StatementsNotesTests(HostFixture host) => _host = host;

    /// <summary>
    /// Returns the signed-in admin, the new session id and the id of the first point that AddPoints
    /// reports. The same word goes into the session name and the point name, which lets the search
    /// test find both with one query.
    /// </summary>
    private async Task<(UserDTO User, int Session, int Point)> SessionWithPoint(string name)
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        var sid = await SessionData.NewSession(_host, user, name);
        return (user, sid, (await SessionData.AddPoints(_host, user, sid, null, "Punkt " + name))[0].id);
    }

    private static FormFile File(string name, string contentType, string content)
    {
        var bytes = Encoding.UTF8.GetBytes(content);
        // Headers is assigned before ContentType in the initializer. FormFile keeps its content
        // type in Headers, so setting ContentType while Headers is still null would fail. The
        // stream starts at offset 0 and covers all the UTF-8 bytes.
        return new FormFile(new MemoryStream(bytes), 0, bytes.Length, "file", name) { Headers = new HeaderDictionary(), ContentType = contentType };
    }

    [Fact]
    public async Task Statements_of_a_point_are_added_updated_read_and_deleted()
    {
        var (user, _, point) = await SessionWithPoint("wypowiedzi");
        using var scope = _host.Request();
        var statements = scope.ServiceProvider.GetRequiredService<IStatementService>();
        // Id = 0 adds a new statement, while a non-zero Id (used further down) updates an existing
        // one.
        await statements.AddOrUpdateStatement(point, new StatementDTO { Id = 0, Autor = 2, Description = "Pytanie o budżet" }, user);
        await statements.AddOrUpdateStatement(point, new StatementDTO { Id = 0, Autor = 3, Description = "Odpowiedź" }, user);
        // The ids are taken in the order GetByPointId lists them. ids[0] is assumed to be the
        // first statement added.
        var ids = (await statements.GetByPointId(point)).Select(item => item.Id!.Value).ToList();

        await statements.AddOrUpdateStatement(point, new StatementDTO { Id = ids[0], Autor = 2, Description = "Pytanie o budżet (uzupełnione)" }, user);
        Assert.Equal("Pytanie o budżet (uzupełnione)", (await statements.GetById(ids[0])).Description);
        Assert.Equal(2, (await statements.GetByIds(ids)).Count());

        // Deleting needs both the point and the statement id. Afterwards only ids[0] remains on
        // the point, and reading ids[1] throws NotFoundException.
        await statements.DeleteStatement(point, ids[1], user);
        Assert.Equal(ids[0], Assert.Single(await statements.GetByPointId(point)).Id);
        await Assert.ThrowsAsync<NotFoundException>(() => statements.GetById(ids[1]));
    }

    [Fact]
    public async Task Notes_and_links_of_a_point_are_kept()
    {
        var (user, sid, point) = await SessionWithPoint("notatki");
        using var scope = _host.Request();
        var notes = scope.ServiceProvider.GetRequiredService<INotesService>();
        var note = await notes.AddNote(point, new NoteDTO { Name = "Uwagi", Description = "Do omówienia", IsPublic = true }, user);
        // The update DTO leaves IsPublic unset. The read-back expects false, so the update writes
        // that field instead of keeping the true given when the note was added.
        await notes.UpdateNote(point, note.Id, new NoteDTO { Name = "Uwagi komisji", Description = "Opinia pozytywna" }, user);
        var read = await notes.GetNote(point, note.Id, user);
        Assert.Equal(("Uwagi komisji", "Opinia pozytywna", false), (read.Name, read.Description, read.IsPublic));

        await notes.AddLinkAsNote(point, new LinkDTO { Url = "http://127.0.0.1/uchwala", Name = "Projekt uchwały" }, user);
        // A link whose URL is only whitespace is refused with InvalidDataException.
        await Assert.ThrowsAsync<InvalidDataException>(() => notes.AddLinkAsNote(point, new LinkDTO { Url = " " }, user));
        await notes.DeleteNote(point, note.Id, user);
        await Assert.ThrowsAsync<NotFoundException>(() => notes.GetNote(point, note.Id, user));
        // With the note deleted, the point's only attachment is the link. A link added as a note
        // therefore shows up among the agenda point's attachments, with its name and URL.
        var attachments = (await scope.ServiceProvider.GetRequiredService<IAgendasService>().GetAgendaByIdAndSession(sid, point, user)).attachments!;
        var link = Assert.Single(attachments);
        Assert.Equal(("Projekt uchwały", "http://127.0.0.1/uchwala"), (link.name, link.url));
    }

    [Fact]
    public async Task Placeholders_are_created_updated_activated_and_deleted()
    {
        var (user, sid, _) = await SessionWithPoint("plansze");
        using var scope = _host.Request();
        var placeholders = scope.ServiceProvider.GetRequiredService<IPlaceholderService>();
        // The name gets a random suffix because names must be unique: creating a second
        // placeholder with the same name throws a FluentValidation ValidationException. The suffix
        // also keeps earlier runs on the same database from clashing.
        var name = "Plansza " + Guid.NewGuid().ToString("N")[..8];
        var created = await placeholders.CreatePlaceholder(new PlaceholderRequestDTO { Name = name, Description = "Przerwa", File = File("przerwa.png", "image/png", "PNG1") }, user);
        await Assert.ThrowsAsync<FluentValidation.ValidationException>(() => placeholders.CreatePlaceholder(new PlaceholderRequestDTO { Name = name, File = File("b.png", "image/png", "x") }, user));
        Assert.Contains(placeholders.GetAll(user), item => item.Id == created.Id);

        // The update swaps the PNG upload for a JPEG. The returned Extensions is "jpg", and the
        // description changes as well.
        var updated = await placeholders.UpdatePlaceholder(new PlaceholderRequestDTO { Id = created.Id, Name = name, Description = "Przerwa obiadowa", File = File("przerwa2.jpg", "image/jpeg", "JPG2") }, user);
        Assert.Equal(("Przerwa obiadowa", "jpg"), ((await placeholders.GetById(created.Id, user)).Description, updated.Extensions));
        // Files are stored under the base directory as media/placeholders/<council
        // Rid>/<Code>.<extension>. Reading the file back must give exactly the uploaded content.
        var file = Path.Combine(AppContext.BaseDirectory, "media", "placeholders", user.Rid.ToString()!, updated.Code + ".jpg");
        Assert.Equal("JPG2", System.IO.File.ReadAllText(file));

        var sessions = scope.ServiceProvider.GetRequiredService<ISessionService>();
        var code = await sessions.GetSessionCode(sid, user);
        // Activation fails with NotFoundException while the session is not active. It succeeds
        // only after ActivateSession.
        await Assert.ThrowsAsync<NotFoundException>(() => placeholders.ActivatePlaceholder(created.Id, sid, user.Id, user.Rid!.Value, user.Kid!.Value));
        await sessions.ActivateSession(sid, user);
        await placeholders.ActivatePlaceholder(created.Id, sid, user.Id, user.Rid.Value, user.Kid.Value);
        // The active placeholder is found through the session code, not the session id. After
        // deactivation the same lookup returns null.
        Assert.Equal(updated.Path, (await placeholders.GetActivePlaceholderBySessionCode(code)).Path);
        await placeholders.DeActivatePlaceholder(sid, user.Id, user.Rid.Value, user.Kid.Value);
        Assert.Null(await placeholders.GetActivePlaceholderBySessionCode(code));

        // After deletion, a file with the same path plus ".removed" exists, and reading the
        // placeholder throws NotFoundException.
        await placeholders.DeletePlaceholder(created.Id, user);
        Assert.True(System.IO.File.Exists(file + ".removed"));
        await Assert.ThrowsAsync<NotFoundException>(() => placeholders.GetById(created.Id, user));
    }

    [Fact]
    public async Task Custom_css_revisions_follow_each_other()
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        using var scope = _host.Request();
        var css = scope.ServiceProvider.GetRequiredService<ICustomCssService>();
        // Revision numbers are checked relative to whatever revision is newest at the start. For
        // example, if before is 5, the two creates get 6 and 7.
        var before = await css.GetNewestRevision(user);
        var first = await css.Create(new CustomCssCreateDTO { Styles = "  body { color: #1f4e79; }  " }, user);
        var second = await css.Create(new CustomCssCreateDTO { Styles = "h1 { font-size: 2em; }" }, user);

        Assert.Equal((before.Revision + 1, before.Revision + 2), (first.Revision, second.Revision));
        // Stored styles are trimmed: the leading and trailing spaces of the first create are gone.
        Assert.Equal("body { color: #1f4e79; }", (await css.Get(first.Id, user)).Styles);
        Assert.Equal("h1 { font-size: 2em; }", await css.GetNewestStylesRevision(user));
        // The last entry of GetAll carries the creating user, here the signed-in admin.
        Assert.Equal("Anna", (await css.GetAll(user)).Last().User!.FirstName);
    }

    [Fact]
    public async Task News_are_the_newest_published_items()
    {
        using var scope = _host.Request();
        // GetNewsItems takes a count and a date format. Two items come back newest first, dated in
        // the given pattern, with the first one from yesterday.
        var news = await scope.ServiceProvider.GetRequiredService<INewsService>().GetNewsItems(2, "yyyy-MM-dd");
        Assert.Equal(new[] { "Głosowanie imienne w praktyce", "Nowe zasady transmisji obrad" }, news.Select(item => item.Title));
        Assert.Equal(DateTime.Today.AddDays(-1).ToString("yyyy-MM-dd"), news[0].Date);
    }

    [Fact]
    public async Task Global_search_finds_sessions_points_and_people()
    {
        var (user, sid, point) = await SessionWithPoint("wyszukiwarka kanalizacja");
        using var scope = _host.Request();
        var search = scope.ServiceProvider.GetRequiredService<ISearchEngineService>();
        // The query is in upper case while the data is in lower case, so matching ignores case.
        // Session results carry a SessionDTO in ResouceData.
        var found = (await search.GetMainSearch(new MainSearchRequestDTO { SearchText = "KANALIZACJA" }, user)).ToList();
        Assert.Contains(found, item => item.ResourceType == SearchResourceType.Session && ((SessionDTO)item.ResouceData!).id == sid);
        Assert.Contains(found, item => item.ResourceType == SearchResourceType.Point);
        // A lower-case surname with a Polish letter must match a person.
        var people = await search.GetMainSearch(new MainSearchRequestDTO { SearchText = "wiśniewski" }, user);
        Assert.Contains(people, item => item.ResourceType == SearchResourceType.Person);
    }

    [Fact]
    public async Task Protocols_of_a_session_are_listed_renamed_and_deleted()
    {
        var (user, sid, _) = await SessionWithPoint("protokoły");
        using var scope = _host.Request();
        // The form carries the session id as a field plus one PDF file. AddProtocols takes the
        // temp directory as its path and returns the added protocol, which must be the only one.
        var form = new FormCollection(new Dictionary<string, StringValues> { ["sessionId"] = sid.ToString() },
            new FormFileCollection { File("protokol.pdf", "application/pdf", "%PDF-1.4 protokół") });
        var added = Assert.Single(await scope.ServiceProvider.GetRequiredService<IRepositoryService>().AddProtocols(Path.GetTempPath(), form, user));

        var protocols = scope.ServiceProvider.GetRequiredService<IProtocolService>();
        // The protocol is renamed; getProtocolData then returns the council's name with the
        // session's protocols.
        await protocols.updateProtocol(new BasicProtocolDTO { Id = added.Id, Name = "Protokół z sesji" }, sid, user);
        var data = await protocols.getProtocolData(sid, user);
        Assert.Equal(("Rada Miejska w Przykładowie", "Protokół z sesji"), (data.ClientName, Assert.Single(data.Protocols!).Name));

        // deleteProtocol returns true when it removed the protocol. It returns false for an id far
        // past any existing one instead of throwing.
        Assert.True(await protocols.deleteProtocol(sid, added.Id!.Value, user));
        Assert.Empty((await protocols.getProtocolData(sid, user)).Protocols!);
        Assert.False(await protocols.deleteProtocol(sid, added.Id.Value + 1000000, user));
    }
}
