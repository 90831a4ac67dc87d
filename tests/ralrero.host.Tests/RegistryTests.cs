/*
 * Exercises the repository, point attachment, announcement attachment and resolution register
 * services against the running host, with files written under relative media folders. Files builds
 * an in-memory single-file form upload. PointAttachments reads a point's attachments by loading
 * the point entity first. Each test signs in and makes its own session with two points through
 * NewSession, so the steps act only on records this test created. Most steps go through
 * _host.Call, so each one runs and saves in its own scope before the next one reads.
 */
using System.Net;
using Microsoft.AspNetCore.Http;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.DependencyInjection;
using Microsoft.Extensions.Primitives;
using ralrero.common.Exceptions;
using ralrero.data.DataAccess;
using ralrero.data.DTOs.CommonDTO;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.MessageDTO;
using ralrero.data.DTOs.RegisterDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.DTOs.ToolsDTO;
using ralrero.data.Services.Interfaces;

namespace ralrero.host.Tests;

/// <summary>
/// The documents repository (MediaPath/repository), attachments of points (MediaPath/attachments)
/// and announcements, and the register of resolutions of the second council's group "Rada Gminy".
/// </summary>
public class RegistryTests : IClassFixture<HostFixture>
{
    /// <summary>
    /// Relative folders handed to the services as their base paths; Path.Combine picks the
    /// separator of the running OS.
    /// </summary>
    private static readonly string Repository = Path.Combine("media", "repository");
    private static readonly string Attachments = Path.Combine("media", "attachments");
    private readonly HostFixture _host;

    public RegistryTests(HostFixture host) => _host = host;

    /// <summary>
    /// Returns a form with no fields and one file under the field name "files"; the given text,
    /// encoded as UTF-8, is the file content.
    /// </summary>
    private static FormCollection Files(string name, string contentType, string text)
    {
        var bytes = System.Text.Encoding.UTF8.GetBytes(text);
        // Headers is set before ContentType in the initializer because FormFile keeps ContentType
        // inside its Headers.
        var file = new FormFile(new MemoryStream(bytes), 0, bytes.Length, "files", name) { Headers = new HeaderDictionary(), ContentType = contentType };
        return new FormCollection(new Dictionary<string, StringValues>(), new FormFileCollection { file });
    }

    /// <summary>
    /// Reads the whole stream as text; disposing the reader also closes the stream returned by the
    /// service.
    /// </summary>
    private static string Read(Stream stream)
    {
        using var reader = new StreamReader(stream);
        return reader.ReadToEnd();
    }

    /// <summary>A session of the given admin's group with two points.</summary>
    private async Task<(int Session, int First, int Second)> NewSession(UserDTO admin, int group)
    {
        // The session name comes from UsersTests.Unique with a fixed prefix, so sessions from
        // other tests or earlier runs share no name with it.
        var session = await SessionData.NewSession(_host, admin, UsersTests.Unique("Sesja z uchwałami "), group: group);
        var points = await SessionData.AddPoints(_host, admin, session, null, "Podjęcie uchwały budżetowej", "Podjęcie uchwały o podatkach");
        // The ids are taken by position in the returned agenda, which lists the two points in the
        // order they were added.
        return (session, points[0].id, points[1].id);
    }

    [Fact]
    public async Task Repository_document_is_uploaded_downloaded_renamed_assigned_to_a_point_and_removed()
    {
        var (_, admin) = await _host.SignIn("admin", "admin1234");
        var (_, point, _) = await NewSession(admin, 1);

        // An upload with an .exe name and executable content type is refused with
        // InvalidDataException.
        await Assert.ThrowsAsync<InvalidDataException>(() => _host.Call<IRepositoryService, RepoDTO>(repository => repository.AddNewDocument(Repository, Files("plik.exe", "application/x-msdownload", "x"), 1, admin, IPAddress.Loopback)));
        var document = await _host.Call<IRepositoryService, RepoDTO>(repository => repository.AddNewDocument(Repository, Files("Statut Gminy.pdf", "application/pdf", "Statut"), 1, admin, IPAddress.Loopback));
        Assert.Contains(await _host.Call<IRepositoryService, IEnumerable<RepoDTO>>(repository => repository.GetDocuments(1, 1, 100, admin)), item => item.Id == document.Id && item.Name == document.Name);
        var (read, stream, _) = await _host.Call<IRepositoryService, (RepoDTO, Stream, string)>(repository => repository.DownloadDocument(Repository, document.Id, admin));
        // Name and content are compared together: the download returns the stored record and the
        // original text.
        Assert.Equal((document.Name, "Statut"), (read.Name, Read(stream)));

        await _host.Call<IRepositoryService>(repository => repository.ChangeDocumentName(new ChangeDocumentNameDTO { Id = document.Id, Name = "statut-gminy-2026.pdf" }, admin));
        // Assigning the renamed document to a point creates a point attachment that carries the
        // new name.
        await _host.Call<IToolsService>(tools => tools.AssignDocumentToSession(new addSessionAttachementFromRepositoryDTO { DocumentId = document.Id, PointId = point }, admin));
        var attachment = Assert.Single(await PointAttachments(point, admin));
        Assert.Equal(("statut-gminy-2026.pdf", 5), (attachment.name, attachment.type_id));
        // The attachment's file is read from the attachments folder and still holds the document
        // text.
        Assert.Equal("Statut", Read((await _host.Call<IRepositoryService, (NoteDTO, Stream, string)>(repository => repository.DownloadAttachment(Attachments, point, attachment.id!.Value))).Item2));

        await _host.Call<IRepositoryService>(repository => repository.RemoveDocument(new ChangeDocumentNameDTO { Id = document.Id }, admin));
        // Once the document is removed, downloading it throws NotFoundException.
        await Assert.ThrowsAsync<NotFoundException>(() => _host.Call<IRepositoryService, (RepoDTO, Stream, string)>(repository => repository.DownloadDocument(Repository, document.Id, admin)));
    }

    /// <summary>
    /// GetAttachmentsForAgenda takes the point entity, so the point is loaded untracked in a fresh
    /// scope; SingleAsync throws if the point does not exist.
    /// </summary>
    private async Task<List<AttachmentDTO>> PointAttachments(int point, UserDTO admin)
    {
        using var scope = _host.Request();
        var punkt = await scope.ServiceProvider.GetRequiredService<ralreroContext>().Punkties.AsNoTracking().SingleAsync(item => item.Id == point);
        return await scope.ServiceProvider.GetRequiredService<IRepositoryService>().GetAttachmentsForAgenda(punkt, admin);
    }

    [Fact]
    public async Task Point_attachment_is_uploaded_updated_copied_to_another_point_and_removed_with_its_file()
    {
        var (_, admin) = await _host.SignIn("admin", "admin1234");
        var (session, first, second) = await NewSession(admin, 1);

        await _host.Call<IRepositoryService>(repository => repository.AddAttachements(Attachments, first, Files("Projekt uchwały.docx", "application/vnd.openxmlformats-officedocument.wordprocessingml.document", "Projekt"), admin));
        var attachment = Assert.Single(await PointAttachments(first, admin));
        await _host.Call<IRepositoryService>(repository => repository.UpdateAttachemnt(first, attachment.id!.Value, new NoteDTO { Name = "projekt-uchwaly-v2.docx", Description = "Po opinii komisji", IsPublic = true }, admin));
        attachment = Assert.Single(await PointAttachments(first, admin));
        // The update renames the attachment and marks it public; Public is a nullable short, so 1
        // is cast to match the tuple type.
        Assert.Equal(("projekt-uchwaly-v2.docx", (short?)1, 2), (attachment.name, attachment.Public, attachment.type_id));

        // Copies every attachment of the first point to the second point of the same session.
        await _host.Call<IRepositoryService>(repository => repository.CopyAttachments(Attachments, new[] { new AgendaCopiedItemDTO { SourceAgendaId = first, DestinationAgendaId = second } }, session, admin));
        var copy = Assert.Single(await PointAttachments(second, admin));
        Assert.Equal("projekt-uchwaly-v2.docx", copy.name);

        await _host.Call<IRepositoryService>(repository => repository.RemoveAttachment(Attachments, first, attachment.id!.Value, admin));
        Assert.Empty(await PointAttachments(first, admin));
        // Removing the attachment from the first point also deletes its file: downloading it
        // throws NotFoundException.
        await Assert.ThrowsAsync<NotFoundException>(() => _host.Call<IRepositoryService, (NoteDTO, Stream, string)>(repository => repository.DownloadAttachment(Attachments, first, attachment.id!.Value)));
        // The copy still downloads with the original text, so it owns a file of its own rather
        // than sharing the removed one.
        Assert.Equal("Projekt", Read((await _host.Call<IRepositoryService, (NoteDTO, Stream, string)>(repository => repository.DownloadAttachment(Attachments, second, copy.id!.Value))).Item2));
    }

    [Fact]
    public async Task Announcement_attachment_is_uploaded_downloaded_described_and_removed()
    {
        var (_, admin) = await _host.SignIn("admin2", "admin21234");
        // The announcement is made with status 2 and with no groups and no users; the service
        // returns its id.
        var announcement = await _host.Call<IMessageService, int>(messages => messages.AddAnnoucement(new AddAnnouncementDTO { Title = UsersTests.Unique("Harmonogram "), Description = "W załączniku.", Status = 2, Groups = new List<int>(), Users = new List<int>() }, admin));

        var file = Assert.Single(await _host.Call<IRepositoryService, IEnumerable<AnnoFilesDTO>>(repository => repository.AddAnnouncementAttachment(Attachments, announcement, Files("Harmonogram.pdf", "application/pdf", "Harmonogram"), admin)));
        // The stored extension is ".pdf", and the expected stored name is the file name
        // lower-cased with the space and dot removed.
        Assert.Equal((".pdf", "harmonogrampdf"), (file.Roz, file.Name));
        // Only the description is sent in this update; the download below shows it was stored.
        await _host.Call<IRepositoryService>(repository => repository.UpdateAnnouncementAttachment(announcement, file.Id!.Value, new NoteDTO { Description = "Harmonogram posiedzeń" }));
        var (read, stream, _) = await _host.Call<IRepositoryService, (AnnoFilesDTO, Stream, string)>(repository => repository.DownloadAnnouncementAttachment(Attachments, announcement, file.Id!.Value, admin));
        Assert.Equal(("Harmonogram posiedzeń", "Harmonogram"), (read.Description, Read(stream)));

        await _host.Call<IRepositoryService>(repository => repository.RemoveAnnouncementAttachment(Attachments, announcement, file.Id!.Value, admin));
        await Assert.ThrowsAsync<NotFoundException>(() => _host.Call<IRepositoryService, (AnnoFilesDTO, Stream, string)>(repository => repository.DownloadAnnouncementAttachment(Attachments, announcement, file.Id!.Value, admin)));
    }

    [Fact]
    public async Task Resolution_enters_the_register_with_its_number_and_details_and_is_found()
    {
        var (_, admin) = await _host.SignIn("admin2", "admin21234");
        int group;
        using (var scope = _host.Request())
        {
            // The group id is looked up by Kid 2 and name, not written as a number; SingleAsync
            // requires exactly one such group.
            group = await scope.ServiceProvider.GetRequiredService<ralreroContext>().LudzieTypies.Where(type => type.Kid == 2 && type.Nazwa == "Rada Gminy").Select(type => type.Id).SingleAsync();
        }
        var (session, point, _) = await NewSession(admin, group);
        await _host.Call<IRepositoryService>(repository => repository.AddAttachements(Attachments, point, Files("Uchwała budżetowa.pdf", "application/pdf", "Uchwała"), admin));
        var attachment = Assert.Single(await PointAttachments(point, admin)).id!.Value;
        using (var scope = _host.Request())
        {
            // Załącznik jako uchwała (typ 1): tak oznacza go program sesji, nie warstwa danych.
            var context = scope.ServiceProvider.GetRequiredService<ralreroContext>();
            (await context.PunktyZalacznikis.SingleAsync(item => item.Id == attachment)).Typ = 1;
            // The scope is disposed right after saving, so the registry calls below see the
            // changed type.
            await context.SaveChangesAsync();
        }

        // Enters the attachment into the register for its point and session with a name, a pass
        // flag and number 120.
        await _host.Call<IRegistryService>(registry => registry.SaveRegistry(attachment, point, session, new addAttachementToRegisterDTO { Name = "Uchwała nr XX/120/2026", IsPass = true, Number = 120 }, admin));
        var saved = await _host.Call<IRegistryService, addAttachementToRegisterDTO>(registry => registry.GetRegistryByIdAndAttachment(attachment, point));
        Assert.Equal(("Uchwała nr XX/120/2026", true, (int?)120), (saved.Name, saved.IsPass, saved.Number));

        // The update adds details to the same entry; it is keyed by attachment and point and needs
        // no session.
        await _host.Call<IRegistryService>(registry => registry.UpdateRegistry(attachment, point, new AttaRegisterDTO { Number = 120, LegalBasis = "art. 18 ust. 2 pkt 4 ustawy o samorządzie gminnym", Desc = "Budżet gminy", Valid = true, From = DateTime.Today }));
        var details = await _host.Call<IRegistryService, AttaRegisterDTO>(registry => registry.GetRegistryById(attachment));
        Assert.Equal(("art. 18 ust. 2 pkt 4 ustawy o samorządzie gminnym", (bool?)true), (details.LegalBasis, details.Valid));

        // The session's register holds one entry, and that entry points to the first agenda point
        // by name.
        Assert.Equal("Podjęcie uchwały budżetowej", Assert.Single(await _host.Call<IRegistryService, IEnumerable<RegisterItemDTO>>(registry => registry.GetRegistriesForSession(session))).PointName);
        Assert.Contains(await _host.Call<IRegistryService, IEnumerable<SimpleSessionListDTO>>(registry => registry.GetSessionForRegister(admin)), item => item.Id == session);
        // Paginated is filled through a nested initializer, so it must already be created by
        // PaginatedDataRequestDTO; the search text is part of the first point's name.
        var found = await _host.Call<IRegistryService, RegisterSearchResultDTO>(registry => registry.SearchRegistries(new PaginatedDataRequestDTO<RegisterSearchDTO> { Paginated = { Page = 1, ItemsPerPage = 20 }, Data = new RegisterSearchDTO { Session = session, SearchText = "budżetowej" } }, admin));
        Assert.Equal(point, Assert.Single(found.Items).PointId);

        // Saving a second time for the same attachment and point changes the existing entry:
        // IsPass reads back false.
        await _host.Call<IRegistryService>(registry => registry.SaveRegistry(attachment, point, session, new addAttachementToRegisterDTO { IsPass = false }, admin));
        Assert.False((await _host.Call<IRegistryService, addAttachementToRegisterDTO>(registry => registry.GetRegistryByIdAndAttachment(attachment, point))).IsPass);
    }
}
