/*
 * Integration tests for the interpellation service: adding, listing, search, responses, update,
 * deletion and file attachments. NewInterpellation adds an interpellation with two authors through
 * the result-less Call overload, then finds its id by querying ralreroContext for the unique
 * title. The tests check how authors and type names appear in listings, and that a response clears
 * the "new" state. Attachments are written under the media folder, and a removed one stays on disk
 * under a new name.
 */
using Microsoft.AspNetCore.Http;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.DependencyInjection;
using ralrero.data.DataAccess;
using ralrero.data.DTOs.CommonDTO;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.InterpellationDTO;
using ralrero.data.Services.Interfaces;

namespace ralrero.host.Tests;

/// <summary>Interpellations of councillors Jan Kowalski (2) and Maria Nowak (3); files under media/interpelacje/1/{id}.</summary>
public class InterpellationsTests : IClassFixture<HostFixture>
{
    /// <summary>
    /// Root folder passed to every file-handling call. The test builds its own paths from it
    /// relative to the working directory.
    /// </summary>
    private const string BasePath = "media";
    private readonly HostFixture _host;

    public InterpellationsTests(HostFixture host) => _host = host;

    /// <summary>
    /// Shorthands that fix the service type so each call passes only the lambda.
    /// </summary>
    private Task<T> Call<T>(Func<IInterpellationsService, Task<T>> job) => _host.Call(job);

    private Task Call(Func<IInterpellationsService, Task> job) => _host.Call(job);

    private async Task<(UserDTO Admin, int Id, string Title)> NewInterpellation()
    {
        var (_, admin) = await _host.SignIn("admin", "admin1234");
        var title = UsersTests.Unique("Interpelacja w sprawie oświetlenia ");
        // Authors are given as person ids 2 and 3. AddInterpellation takes no user argument.
        await Call(interpellations => interpellations.AddInterpellation(new InterpellationItemDTO { Title = title, Body = "Proszę o naprawę oświetlenia ulicy Lipowej.", Number = "I/1/2026", Type = 1, isPublic = true, Time = DateTime.Now, Lid = new List<int?> { 2, 3 } }));
        using var scope = _host.Request();
        // SingleAsync fails if the title matched more than one row, which the unique suffix
        // prevents.
        var id = await scope.ServiceProvider.GetRequiredService<ralreroContext>().Interpelacjes.Where(item => item.Temat == title).Select(item => item.Id).SingleAsync();
        return (admin, id, title);
    }

    [Fact]
    public async Task Interpellation_is_added_listed_searched_answered_updated_and_deleted()
    {
        var (_, signedIn) = await _host.SignIn("admin", "admin1234");
        // The count is read first so the assertion checks a change of one, whatever other
        // interpellations exist.
        var before = await Call(interpellations => interpellations.GetNewInterpelationsCount(signedIn));
        var (admin, id, title) = await NewInterpellation();
        Assert.Equal(before + 1, await Call(interpellations => interpellations.GetNewInterpelationsCount(admin)));
        // Both type names are compared in order.
        Assert.Equal(new[] { "Interpelacja", "Zapytanie" }, (await Call(interpellations => interpellations.GetAllInterpellationTypesAsync())).Select(type => type.Name));

        var listed = (await Call(interpellations => interpellations.GetAllInterpellationsAsync(1, admin))).Interpellations!.Single(item => item.Id == id);
        Assert.Equal(("Jan Kowalski, Maria Nowak", "interpelacji"), (listed.Author, listed.TypeName));
        // Searching by the unique last word of the title must yield exactly one hit.
        var found = await Call(interpellations => interpellations.SearchIntepellation(new PaginatedDataRequestDTO<GenericSearchDTO> { Paginated = { Page = 1, ItemsPerPage = 20 }, Data = new GenericSearchDTO { SearchText = title.Split(' ').Last() } }, admin));
        Assert.Equal(id, Assert.Single(found.Items!).Id);

        var response = await Call(interpellations => interpellations.AddInterpellationResponse(new InterpellationResponseDTO { Id = id, Body = "Oświetlenie naprawiono.", isPublic = true }, admin));
        Assert.Equal("Anna Administracyjna", response.Author);
        // Once answered, the interpellation no longer counts as new, so the count returns to its
        // starting value.
        Assert.Equal(before, await Call(interpellations => interpellations.GetNewInterpelationsCount(admin)));
        // DateTime.MinValue as the lower bound returns every response.
        Assert.Equal("Oświetlenie naprawiono.", Assert.Single(await Call(interpellations => interpellations.GetInterpellationResponses(id, DateTime.MinValue, admin))).Body);
        Assert.Equal(1, await Call(interpellations => interpellations.GetInterpellationResponsesCount(id)));
        await Call(interpellations => interpellations.DeleteInterpellationResponse(BasePath, response.Id, admin));
        Assert.Empty(await Call(interpellations => interpellations.GetInterpellationResponses(id, DateTime.MinValue, admin)));
        // With no responses left, the count is null rather than 0.
        Assert.Null(await Call(interpellations => interpellations.GetInterpellationResponsesCount(id)));

        // The update replaces the authors with person 4 and switches the type to 2.
        await Call(interpellations => interpellations.UpdateInterpellation(new InterpellationItemDTO { Id = id, Title = title, Body = "Treść poprawiona.", Number = "I/1/2026", Type = 2, isPublic = false, Time = DateTime.Now, Lid = new List<int?> { 4 } }));
        listed = (await Call(interpellations => interpellations.GetAllInterpellationsAsync(1, admin))).Interpellations!.Single(item => item.Id == id);
        Assert.Equal(("Piotr Wiśniewski", "zapytania", "Treść poprawiona."), (listed.Author, listed.TypeName, listed.Body));

        await Call(interpellations => interpellations.DeleteInterpellation(id));
        // The ?? covers a page whose Interpellations list comes back null.
        Assert.DoesNotContain((await Call(interpellations => interpellations.GetAllInterpellationsAsync(1, admin))).Interpellations ?? new List<InterpellationItemDTO>(), item => item.Id == id);
        // Deleting an id that no longer exists throws InvalidDataException.
        await Assert.ThrowsAsync<InvalidDataException>(() => Call(interpellations => interpellations.DeleteInterpellation(id)));
    }

    [Fact]
    public async Task Attachment_is_uploaded_downloaded_and_removed()
    {
        var (admin, id, _) = await NewInterpellation();
        var folder = Path.Combine(BasePath, "interpelacje", "1", id.ToString());
        if (Directory.Exists(folder))
        {
            // Pliki po bazie wczytanej od nowa, której interpelacje mają te same numery.
            Directory.Delete(folder, true);
        }
        var bytes = System.Text.Encoding.UTF8.GetBytes("Zdjęcia uszkodzonych latarni");
        var files = new FormFileCollection { new FormFile(new MemoryStream(bytes), 0, bytes.Length, "files", "latarnie ul. Lipowa.pdf") };

        // One uploaded file yields one attachment entry.
        var added = Assert.Single(await Call(interpellations => interpellations.AddInterpellationAttachments(BasePath, id, new List<int?> { 2 }, false, files, admin)));
        var attachment = Assert.Single(await Call(interpellations => interpellations.GetInterpellationAttachments(id)));
        Assert.Equal(added.Id, attachment.Id);
        // The stored name is a generated label, not the uploaded file name.
        Assert.StartsWith("Załącznik do interpelacji (", attachment.Name);

        // DownloadAttachment returns the attachment record and a stream of the stored bytes.
        var (read, stream) = await Call(interpellations => interpellations.DownloadAttachment(BasePath, id, attachment.Id, admin));
        using (var reader = new StreamReader(stream))
        {
            Assert.Equal("Zdjęcia uszkodzonych latarni", reader.ReadToEnd());
        }
        Assert.Equal(attachment.Id, read.Id);

        await Call(interpellations => interpellations.RemoveInterpellationAttachment(BasePath, id, attachment.Id, admin));
        Assert.Empty(await Call(interpellations => interpellations.GetInterpellationAttachments(id)));
        // Removal keeps the file on disk under a ".removed" suffix. The folder must hold only that
        // file, which is why it was cleared above.
        Assert.EndsWith(".pdf.removed", Assert.Single(Directory.GetFiles(folder)));
    }
}
