/*
 * Tests the agenda service against the running host. Each test signs in as the admin account,
 * makes its own session through SessionData and takes IAgendasService from a request scope. It
 * then changes points and reads them back through the list or single-point queries. HostFixture
 * and its database are shared by the whole class, so each test checks only what it created, plus
 * seeded groups. The scope that Start returns is disposed by each test through a using
 * declaration.
 */
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Wordprocessing;
using Microsoft.AspNetCore.Http;
using Microsoft.Extensions.DependencyInjection;
using ralrero.common.Exceptions;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Services.Interfaces;

namespace ralrero.host.Tests;

public class AgendaTests : IClassFixture<HostFixture>
{
    private readonly HostFixture _host;

    public AgendaTests(HostFixture host) => _host = host;

    /// <summary>
    /// Returns the scope with the service so the caller owns the scope and disposes it; the service
    /// must not be used after the scope ends.
    /// </summary>
    private async Task<(UserDTO User, int Session, IServiceScope Scope, IAgendasService Agenda)> Start(string name)
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        var sid = await SessionData.NewSession(_host, user, name);
        var scope = _host.Request();
        return (user, sid, scope, scope.ServiceProvider.GetRequiredService<IAgendasService>());
    }

    /// <summary>
    /// Gives top-level point names in list order without children, so the reorder and copy tests
    /// count only first-level points.
    /// </summary>
    private static async Task<List<string?>> Names(IAgendasService agenda, int sid, UserDTO user)
        => (await agenda.GetAgendaListForSessionId(sid, user)).Select(point => point.name).ToList();

    [Fact]
    public async Task Point_is_added_and_updated_with_its_responsible_and_opinion_groups()
    {
        var (user, sid, scope, agenda) = await Start("Sesja z grupami punktów");
        using var _ = scope;
        await agenda.AddAgendaItem(sid, new AgendaFormDTO { name = "Projekt uchwały budżetowej", order = 1, number = "3a", responsible_group_ids = new() { 1 }, opinion_group_ids = new() { 2 } }, user);
        // Single asserts the new session holds exactly one point, so id belongs to the point just
        // added.
        var id = (await agenda.GetAgendaListForSessionId(sid, user)).Single().id;

        var point = await agenda.GetAgendaByIdAndSession(sid, id, user);
        // Group ids 1 and 2 are expected to resolve to the seeded group names checked here; the
        // number string "3a" is kept as given.
        Assert.Equal(("3a", "Rada Miejska", "Komisja Budżetu i Finansów"), (point.number, Assert.Single(point.groups_responsible).name, Assert.Single(point.groups_opinion).name));

        // The update sends responsible group 2 and no opinion list. The asserts below expect the
        // groups to be replaced, not merged: responsible becomes group 2 and the opinion groups
        // become empty.
        await agenda.UpdateAgendaItem(sid, id, new AgendaFormDTO { name = "Projekt uchwały (autopoprawka)", order = 1, is_hidden = false, reporter_name = "Skarbnik", responsible_group_ids = new() { 2 } }, user);
        point = await agenda.GetAgendaByIdAndSession(sid, id, user);
        Assert.Equal(("Projekt uchwały (autopoprawka)", "Skarbnik"), (point.name, point.reporter_name));
        Assert.Equal("Komisja Budżetu i Finansów", Assert.Single(point.groups_responsible).name);
        Assert.Empty(point.groups_opinion);
    }

    [Fact]
    public async Task Points_are_deleted_with_their_children_and_by_range()
    {
        var (user, sid, scope, agenda) = await Start("Sesja z usuwaniem punktów");
        using var _ = scope;
        // top holds the new top-level points in the order the names are given, so top[0] is A and
        // top[3] is D.
        var top = await SessionData.AddPoints(_host, user, sid, null, "A", "B", "C", "D");
        await SessionData.AddPoints(_host, user, sid, top[0].id, "A.1");

        // The child id is read before deletion so the loop below can check the child went with its
        // parent.
        var child = (await agenda.GetAgendaListForSessionId(sid, user))[0].children.Single().id;

        // Usunięty punkt dostaje Pid 1; GetAgenda pokazuje wtedy pustą listę użytkownikowi bez roli,
        // więc usunięcie sprawdza odczyt pojedynczego punktu.
        await agenda.DeleteAgendaItem(sid, top[0].id, user);
        // The range delete removes B and D in one call, leaving C as the only top-level point
        // still readable.
        await agenda.DeleteAgendaRangeItem(sid, new[] { top[1].id, top[3].id }, user);
        foreach (var id in new[] { top[0].id, child, top[1].id, top[3].id })
        {
            await Assert.ThrowsAsync<NotFoundException>(() => agenda.GetAgendaByIdAndSession(sid, id, user));
        }
        Assert.Equal("C", (await agenda.GetAgendaByIdAndSession(sid, top[2].id, user)).name);
        // Deleting an id that is already gone throws NotFoundException instead of being ignored.
        await Assert.ThrowsAsync<NotFoundException>(() => agenda.DeleteAgendaRangeItem(sid, new[] { top[1].id }, user));
    }

    [Fact]
    public async Task Done_hidden_and_taken_off_flags_toggle_and_the_public_list_leaves_hidden_points_out()
    {
        var (user, sid, scope, agenda) = await Start("Sesja z flagami punktów");
        using var _ = scope;
        var top = await SessionData.AddPoints(_host, user, sid, null, "Jawny", "Ukryty");

        // setPointIsDone takes the Kid value rather than the user. As the second call at the end
        // shows, it toggles the flag instead of setting it.
        await agenda.setPointIsDone(top[0].id, sid, user.Kid!.Value);
        await agenda.setPointIsTakenOff(top[0].id, sid, user);
        await agenda.setPiontIsHide(top[1].id, sid, user);
        var list = await agenda.GetAgendaListForSessionId(sid, user);
        Assert.Equal((true, true, true), (list[0].is_done, list[0].is_taken_off, list[1].is_hidden));
        // The public list needs no user. It leaves out the hidden point but keeps the taken-off
        // one.
        Assert.Equal(new[] { "Jawny" }, (await agenda.GetAgendaListBySessionIdForPublicInfo(sid)).Select(point => point.name));

        // The second call flips is_done back to false.
        await agenda.setPointIsDone(top[0].id, sid, user.Kid.Value);
        Assert.False((await agenda.GetAgendaByIdAndSession(sid, top[0].id, user)).is_done);
    }

    [Fact]
    public async Task Points_are_reordered_moved_and_moved_left()
    {
        var (user, sid, scope, agenda) = await Start("Sesja z przestawianiem punktów");
        using var _ = scope;
        var top = await SessionData.AddPoints(_host, user, sid, null, "A", "B", "C");

        // C trafia pod A, potem B przed A.
        await agenda.ReorderAgendaItem(sid, new List<AgendaDTO>
        {
            new() { id = top[0].id, children = new List<AgendaDTO> { new() { id = top[2].id } } },
            new() { id = top[1].id }
        }, user);
        var list = await agenda.GetAgendaListForSessionId(sid, user);
        Assert.Equal("C", Assert.Single(list[0].children).name);

        // PointsList gives the new top-level order by id, so B now comes before A.
        await agenda.MovePointToSpecyficOrder(sid, new MovePointToSpecyficOrderDTO { PointsList = new() { top[1].id, top[0].id } }, user);
        Assert.Equal(new[] { "B", "A" }, await Names(agenda, sid, user));

        // Moving C left lifts it out of A to the top level, placed right after its former parent:
        // B, A, C.
        await agenda.MovePointLeft(sid, top[2].id, user);
        Assert.Equal(new[] { "B", "A", "C" }, await Names(agenda, sid, user));
        // C is already top-level, so a second move left has no parent to leave and throws
        // InvalidDataException.
        await Assert.ThrowsAsync<InvalidDataException>(() => agenda.MovePointLeft(sid, top[2].id, user));
    }

    [Fact]
    public async Task Attachments_of_a_point_are_reordered()
    {
        var (user, sid, scope, agenda) = await Start("Sesja z kolejnością załączników");
        using var _ = scope;
        var point = (await SessionData.AddPoints(_host, user, sid, null, "Punkt z notatkami"))[0];
        // Notes added to a point show up as its attachments, which the reorder below works on.
        var notes = scope.ServiceProvider.GetRequiredService<INotesService>();
        var first = await notes.AddNote(point.id, new NoteDTO { Name = "Pierwsza" }, user);
        var second = await notes.AddNote(point.id, new NoteDTO { Name = "Druga" }, user);

        // Each attachment id gets an explicit order; swapping 1 and 2 puts the second note first.
        await agenda.ReorderAgendaAttachemnt(point.id, new[] { new AttachmentDTO { id = first.Id, order = 2 }, new AttachmentDTO { id = second.Id, order = 1 } }, user);
        var attachments = (await agenda.GetAgendaByIdAndSession(sid, point.id, user)).attachments!;
        // The test sorts by the stored order field itself rather than relying on the sequence of
        // the attachments list.
        Assert.Equal(new[] { "Druga", "Pierwsza" }, attachments.OrderBy(item => item.order).Select(item => item.name));
    }

    [Fact]
    public async Task Points_are_copied_in_the_session_and_to_other_sessions()
    {
        var (user, sid, scope, agenda) = await Start("Sesja źródłowa kopii");
        using var _ = scope;
        var top = await SessionData.AddPoints(_host, user, sid, null, "Sprawozdanie", "Wolne wnioski");
        await SessionData.AddPoints(_host, user, sid, top[0].id, "Pytania");
        var other = await SessionData.NewSession(_host, user, "Sesja docelowa kopii");
        var third = await SessionData.NewSession(_host, user, "Druga sesja docelowa kopii");
        // Groups are set on the source point first so the cross-session copy can be checked to
        // carry them.
        await agenda.UpdateAgendaItem(sid, top[0].id, new AgendaFormDTO { name = "Sprawozdanie", order = 1, is_hidden = false, responsible_group_ids = new() { 1 }, opinion_group_ids = new() { 2 } }, user);

        // Copies point B inside the same session, with the system temp folder as the path
        // argument. The session then lists the copy as a third top-level point.
        await agenda.CopyAgendaItem(Path.GetTempPath(), sid, top[1].id, 3, user);
        Assert.Equal(new[] { "Sprawozdanie", "Wolne wnioski", "Wolne wnioski" }, await Names(agenda, sid, user));

        // A copy to one other session takes the subpoint and both the responsible and opinion
        // groups along.
        await agenda.CopyAgentaItemBetweenSession(Path.GetTempPath(), new CopyAgentItemBetweenSessionDTO { PointId = top[0].id, destinationSessions = new[] { other } }, user);
        var copied = Assert.Single(await agenda.GetAgendaListForSessionId(other, user));
        Assert.Equal(("Sprawozdanie", "Pytania"), (copied.name, Assert.Single(copied.children).name));
        var groups = await agenda.GetAgendaByIdAndSession(other, copied.id, user);
        Assert.Equal(("Rada Miejska", "Komisja Budżetu i Finansów"), (Assert.Single(groups.groups_responsible).name, Assert.Single(groups.groups_opinion).name));

        // WithSubpoints false gives the third session both points without children. The other
        // session already held one copy and grows to three points.
        await agenda.CopyMultipleAgentaItemsBetweenSession(Path.GetTempPath(), new CopyMultipleAgentItemsBetweenSessionDTO
        {
            PointIds = new() { top[0].id, top[1].id },
            destinationSessions = new[] { other, third },
            Options = new CopyAgentItemBetweenSessionOptionsDTO { WithSubpoints = false }
        }, user);
        Assert.Equal(new[] { "Sprawozdanie", "Wolne wnioski" }, await Names(agenda, third, user));
        Assert.Empty((await agenda.GetAgendaListForSessionId(third, user))[0].children);
        Assert.Equal(3, (await agenda.GetAgendaListForSessionId(other, user)).Count);
    }

    [Fact]
    public async Task Agenda_is_imported_from_text_and_from_a_Word_file()
    {
        var (user, sid, scope, agenda) = await Start("Sesja z importem porządku");
        using var _ = scope;
        // The text mixes CRLF and LF line ends, a tab-indented line and a blank line. The asserts
        // expect three top-level points, the indented line as a child of the line before it, and
        // the blank line skipped.
        await agenda.ImportAgentaItemsFromText(sid, new ImportAgendaItemsFromTextDTO { Text = "Otwarcie sesji\r\nSprawy budżetowe\n\tZmiany w budżecie\n\nZamknięcie" }, user);
        var list = await agenda.GetAgendaListForSessionId(sid, user);
        Assert.Equal(new[] { "Otwarcie sesji", "Sprawy budżetowe", "Zamknięcie" }, list.Select(point => point.name));
        Assert.Equal("Zmiany w budżecie", Assert.Single(list[1].children).name);

        using var stream = new MemoryStream();
        // The document is disposed before the stream is read so its package is fully written.
        // Position is then reset to 0 because writing leaves it at the end.
        using (var document = WordprocessingDocument.Create(stream, DocumentFormat.OpenXml.WordprocessingDocumentType.Document))
        {
            document.AddMainDocumentPart().Document = new Document(new Body(new Paragraph(new Run(new Text("Wolne wnioski")))));
        }
        stream.Position = 0;
        var file = new FormFile(stream, 0, stream.Length, "AgendaFile", "porzadek.docx");
        // The paragraph from the Word file is appended after the points from the text import, so
        // it shows up as the last name.
        await agenda.ImportAgentaItems(sid, new ImportAgentaDTO { SessionId = sid, AgendaFile = file }, user);
        Assert.Equal("Wolne wnioski", (await Names(agenda, sid, user)).Last());
    }

    [Fact]
    public async Task Point_numbering_comes_from_the_session_group()
    {
        var (user, sid, scope, _) = await Start("Sesja z numeracją");
        using var __ = scope;
        // Numbering settings are looked up by session id; the new session is expected to have
        // numbering on and a first-level style value of 1.
        var numbering = await scope.ServiceProvider.GetRequiredService<IPointNumbering>().GetPointNumbering(sid);
        Assert.True(numbering.IsNumbering);
        Assert.Equal((AgendaPointNumbering)1, numbering.FirstLevel);
    }
}
