/*
 * Stores and serves files for repository documents, agenda-point attachments, announcement files
 * and session protocols. Uploads pass CheckFiles, then SaveFile writes each stream under basePath
 * with a new GUID name that keeps the original extension. That stored name goes into Kod, while
 * the shown name comes from prepareFileName. Downloads reopen the file by Kod through OpenFile and
 * take the MIME type from the shown name. Access follows the user's cadence: documents,
 * announcements and sessions must carry the user's Kid, and points are checked through
 * CheckPointInUserSession. Documents, announcement files and protocols use the status constants
 * for soft delete, while attachments are deleted outright.
 */
using ralrero.common.Exceptions;
using ralrero.common.Helpers.Interface;
using ralrero.common.Services.Interfaces;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.MessageDTO;
using ralrero.data.DTOs.ProtocolDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.DTOs.ToolsDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using Microsoft.AspNetCore.Http;
using Microsoft.AspNetCore.StaticFiles;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;
using System.Net;
using System.Transactions;

namespace ralrero.data.Services
{
    /// <summary>
    /// Files of the documents repository (Repozytorium), of agenda points (PunktyZalaczniki), of
    /// announcements (KomunikatyPliki) and protocols (Protokoly). A file is stored under the
    /// basePath given on each call with its code as the name (Kod + extension); the row keeps the
    /// shown name.
    /// </summary>
    public class RepositoryService : BaseService, IRepositoryService
    {
        /// <summary>
        /// Only rows with ActiveStatus are listed or served, and removal sets RemovedStatus without
        /// deleting the row.
        /// </summary>
        private const short ActiveStatus = 2;
        private const short RemovedStatus = 1;

        private readonly ILogger<RepositoryService> _logger;
        private readonly IFileHelper _fileHelper;

        public RepositoryService(
            IeSesjaRepository ralreRoRepository,
            IConfiguration configuration,
            IExecutionTimeMeasure measure,
            ILogger<RepositoryService> logger,
            IFileHelper fileHelper) : base(ralreRoRepository, configuration, measure)
        {
            _logger = logger;
            _fileHelper = fileHelper;
        }

        #region Repozytorium

        public async Task<IEnumerable<RepoDTO>> GetDocuments(int groupId, int page, int itemsOnPage, UserDTO currentUser)
        {
            // Out-of-range paging is corrected rather than rejected: page 0 becomes 1, and
            // itemsOnPage 0 becomes 10. Page 3 with 10 per page skips 20 rows and takes 10, newest
            // first.
            if (page < 1) page = 1;
            if (itemsOnPage < 1) itemsOnPage = 10;

            return await _ralreRoRepository.Repozytoria
                .Where(item => item.Kid == currentUser.Kid && item.Gid == groupId && item.Status == ActiveStatus)
                .OrderByDescending(item => item.Czas)
                .Skip((page - 1) * itemsOnPage)
                .Take(itemsOnPage)
                .Select(item => new RepoDTO { Id = item.Id, Name = item.Nazwa, GroupId = item.Gid, Date = item.Czas, UserId = item.Uid })
                .AsNoTracking()
                .ToListAsync();
        }

        /// <summary>
        /// Stores every posted file; returns the first one.
        /// </summary>
        public async Task<RepoDTO> AddNewDocument(string basePath, IFormCollection files, int groupId, UserDTO currentUser, IPAddress ipAddress)
        {
            // Files are checked before the group, so nothing is written to disk for an invalid
            // upload. The group must be a LudzieTypies row of the user's cadence.
            CheckFiles(files);
            if (!await _ralreRoRepository.LudzieTypies.AnyAsync(group => group.Id == groupId && group.Kid == currentUser.Kid))
            {
                throw new NotFoundException("Cannot find group with given data");
            }

            var added = new List<Repozytorium>();
            // Each file is written to disk before its row is inserted. No transaction spans the
            // loop, so files and rows written before a failure remain.
            foreach (var file in files.Files)
            {
                var code = await SaveFile(basePath, file);
                added.Add(await _ralreRoRepository.Repozytoria.AddAsync(new Repozytorium
                {
                    Kid = currentUser.Kid!.Value,
                    Gid = groupId,
                    Uid = currentUser.Lid,
                    Nazwa = _fileHelper.prepareFileName(file.FileName),
                    Kod = code,
                    Czas = DateTime.Now,
                    Ip = ipAddress?.ToString(),
                    Status = ActiveStatus
                }));
            }

            // CheckFiles has rejected empty uploads, so First always finds a row here.
            var first = added.First();
            return new RepoDTO { Id = first.Id, Name = first.Nazwa, GroupId = first.Gid, Date = first.Czas, UserId = first.Uid };
        }

        public async Task<(RepoDTO, Stream, string)> DownloadDocument(string basePath, int repositoryId, UserDTO currentUser)
        {
            // The tuple holds the document data, a read stream the caller must dispose, and the
            // content type. OpenFile throws NotFoundException when the stored file is gone.
            var document = await GetDocument(repositoryId, currentUser);
            return (new RepoDTO { Id = document.Id, Name = document.Nazwa, GroupId = document.Gid, Date = document.Czas, UserId = document.Uid },
                OpenFile(basePath, document.Kod), ContentType(document.Nazwa));
        }

        public async Task ChangeDocumentName(ChangeDocumentNameDTO changeDTO, UserDTO currentUser)
        {
            // Only the shown name changes; Kod and the file stay the same. Because the content
            // type is derived from Nazwa, renaming to another extension changes the type reported
            // on download.
            var document = await GetDocument(changeDTO.Id, currentUser);
            document.Nazwa = changeDTO.Name;
            await _ralreRoRepository.Repozytoria.UpdateAsync(document);
        }

        /// <summary>
        /// The row stays with the removed status; the file stays on disk.
        /// </summary>
        public async Task RemoveDocument(ChangeDocumentNameDTO changeDTO, UserDTO currentUser)
        {
            // After this, GetDocument no longer finds the document, because it only matches
            // ActiveStatus rows.
            var document = await GetDocument(changeDTO.Id, currentUser);
            document.Status = RemovedStatus;
            await _ralreRoRepository.Repozytoria.UpdateAsync(document);
        }

        /// <summary>
        /// Copies a repository document into the point's attachments.
        /// </summary>
        public async Task AssingSessionAttachemntFromRepository(string repositoryBasePath, string attahchmentBasePath, addSessionAttachementFromRepositoryDTO request, UserDTO currentUser)
        {
            // The document must be active in the user's cadence, and the point must pass
            // CheckPointInUserSession, before anything is copied.
            var document = await GetDocument(request.DocumentId, currentUser);
            await CheckPointInUserSession(request.PointId, currentUser);

            // The attachment gets its own file under a new code, so removing it later never
            // touches the repository file.
            var code = NewCode(document.Nazwa);
            Directory.CreateDirectory(attahchmentBasePath);
            // File.Copy without overwrite throws if the target exists; a fresh GUID name keeps
            // that from happening in practice.
            File.Copy(Path.Combine(repositoryBasePath, document.Kod), Path.Combine(attahchmentBasePath, code));

            // Typ is derived from the content type guessed from the document name, and the
            // attachment is placed after the point's existing ones.
            await _ralreRoRepository.PunktyZalacznikis.AddAsync(new PunktyZalaczniki
            {
                Pid = request.PointId,
                Typ = _fileHelper.returnFileType(ContentType(document.Nazwa)),
                Nazwa = document.Nazwa,
                Kod = code,
                Publiczny = false,
                WidocznyDlaRadnych = true,
                Rejestr = false,
                Uid = currentUser.Lid,
                Czas = DateTime.Now,
                Kolejnosc = await NextAttachmentOrder(request.PointId)
            });
        }

        #endregion

        #region PunktyZalaczniki

        /// <summary>
        /// The point is checked against the user's session first. Null request fields keep the
        /// stored name and flags, but Tresc is always overwritten, so a null description clears it.
        /// This GetAttachment takes (pointId, attachmentId).
        /// </summary>
        public async Task UpdateAttachemnt(int pointId, int attachemntId, NoteDTO request, UserDTO currentUser)
        {
            await CheckPointInUserSession(pointId, currentUser);
            var attachment = await GetAttachment(pointId, attachemntId);

            attachment.Nazwa = request.Name ?? attachment.Nazwa;
            attachment.Tresc = request.Description;
            attachment.Publiczny = request.IsPublic ?? attachment.Publiczny;
            attachment.WidocznyDlaRadnych = request.IsVisibleForUsers ?? attachment.WidocznyDlaRadnych;
            attachment.Rejestr = request.ShowInRegister ?? attachment.Rejestr;
            await _ralreRoRepository.PunktyZalacznikis.UpdateAsync(attachment);
        }

        public async Task RemoveAttachment(string basePath, int pointId, int attachemntId, UserDTO currentUser)
        {
            await CheckPointInUserSession(pointId, currentUser);
            var attachment = await GetAttachment(pointId, attachemntId);

            // Order matters: the check below looks for any row with this Kod, so it runs after
            // this row's delete.
            await _ralreRoRepository.PunktyZalacznikis.DeleteAsync(attachment);
            // The file goes only when no other row (a copy) points to it.
            if (!string.IsNullOrEmpty(attachment.Kod) && !await _ralreRoRepository.PunktyZalacznikis.AnyAsync(item => item.Kod == attachment.Kod))
            {
                File.Delete(Path.Combine(basePath, attachment.Kod));
            }
        }

        /// <summary>
        /// No session or cadence check is made, and a row with an empty Kod is rejected before any
        /// path is built.
        /// </summary>
        public async Task<(NoteDTO, Stream, string)> DownloadAttachment(string basePath, int pointId, int attachmentId)
        {
            var attachment = await GetAttachment(pointId, attachmentId);
            if (string.IsNullOrEmpty(attachment.Kod))
            {
                throw new NotFoundException("Attachment has no file");
            }

            return (new NoteDTO { Id = attachment.Id, Name = attachment.Nazwa, Description = attachment.Tresc, IsPublic = attachment.Publiczny, IsVisibleForUsers = attachment.WidocznyDlaRadnych, Date = attachment.Czas },
                OpenFile(basePath, attachment.Kod), ContentType(attachment.Nazwa));
        }

        public async Task<List<AttachmentDTO>> GetAttachmentsForAgenda(Punkty point, UserDTO currentUser)
        {
            // UserNote attachments are left out. For Url attachments the link is in Nazwa and the
            // shown name in Roz, so the two are swapped here; description is filled only for Note
            // attachments. Results are ordered by Kolejnosc, then Czas.
            return await _ralreRoRepository.PunktyZalacznikis
                .Where(attachment => attachment.Pid == point.Id && attachment.Typ != (int)PointAttachmentType.UserNote)
                .OrderBy(attachment => attachment.Kolejnosc)
                .ThenBy(attachment => attachment.Czas)
                .Select(attachment => new AttachmentDTO
                {
                    id = attachment.Id,
                    agenda_item_id = attachment.Pid,
                    show_in_register = (short?)(attachment.Rejestr == true ? 1 : 0),
                    name = attachment.Typ != (int)PointAttachmentType.Url ? attachment.Nazwa : attachment.Roz,
                    Public = (short?)(attachment.Publiczny == true ? 1 : 0),
                    type_id = attachment.Typ,
                    user_id = attachment.Uid,
                    url = attachment.Typ == (int)PointAttachmentType.Url ? attachment.Nazwa : string.Empty,
                    description = attachment.Typ == (int)PointAttachmentType.Note ? attachment.Tresc : string.Empty,
                    order = attachment.Kolejnosc,
                    dateTime = attachment.Czas,
                    visible_for_users = attachment.WidocznyDlaRadnych
                })
                .AsNoTracking()
                .ToListAsync();
        }

        public async Task AddAttachements(string basePath, int pointId, IFormCollection files, UserDTO currentUser)
        {
            CheckFiles(files);
            await CheckPointInUserSession(pointId, currentUser);

            // Orders continue after the current count and rise by one per file: with 3 existing
            // attachments, two new files get 4 and 5.
            var order = await NextAttachmentOrder(pointId);
            foreach (var file in files.Files)
            {
                // SaveFile is awaited inside the initializer, so each file is on disk before its
                // row is added.
                await _ralreRoRepository.PunktyZalacznikis.AddAsync(new PunktyZalaczniki
                {
                    Pid = pointId,
                    Typ = _fileHelper.returnFileType(file.ContentType),
                    Nazwa = _fileHelper.prepareFileName(file.FileName),
                    Kod = await SaveFile(basePath, file),
                    Publiczny = false,
                    WidocznyDlaRadnych = true,
                    Rejestr = false,
                    Uid = currentUser.Lid,
                    Czas = DateTime.Now,
                    Kolejnosc = order++
                });
            }
        }

        /// <summary>
        /// Copies the file attachments (not notes and links, which NotesService copies) of the
        /// source points to their copies. A copy gets its own file.
        /// </summary>
        public async Task CopyAttachments(string basePath, IEnumerable<AgendaCopiedItemDTO> copiedAgendasData, int sessionId, UserDTO currentUser)
        {
            // Source attachments are loaded for all source points in one query, excluding the Note
            // and Url types.
            var pairs = copiedAgendasData.ToList();
            var sourceIds = pairs.Select(x => x.SourceAgendaId).ToList();
            var noteTypes = new[] { (int)PointAttachmentType.Note, (int)PointAttachmentType.Url };

            var sources = await _ralreRoRepository.PunktyZalacznikis
                .Where(item => sourceIds.Contains(item.Pid) && !noteTypes.Contains(item.Typ))
                .AsNoTracking()
                .ToListAsync();

            var copies = new List<PunktyZalaczniki>();
            foreach (var item in sources)
            {
                // When the source file is missing or Kod is empty, the copy keeps the original
                // Kod, so both rows share one name; RemoveAttachment's Kod check keeps such a
                // shared file.
                var code = item.Kod;
                var sourceFile = string.IsNullOrEmpty(item.Kod) ? null : Path.Combine(basePath, item.Kod);
                if (sourceFile != null && File.Exists(sourceFile))
                {
                    code = NewCode(item.Kod!);
                    File.Copy(sourceFile, Path.Combine(basePath, code));
                }

                copies.Add(new PunktyZalaczniki
                {
                    Pid = (int)pairs.First(x => x.SourceAgendaId == item.Pid).DestinationAgendaId!,
                    Typ = item.Typ,
                    Nazwa = item.Nazwa,
                    Roz = item.Roz,
                    Kod = code,
                    Tresc = item.Tresc,
                    Publiczny = item.Publiczny,
                    WidocznyDlaRadnych = item.WidocznyDlaRadnych,
                    Rejestr = item.Rejestr,
                    Uid = currentUser.Lid ?? item.Uid,
                    Czas = DateTime.Now,
                    Kolejnosc = item.Kolejnosc
                });
            }

            // All copies are inserted in one batch call, which is skipped when nothing was found.
            if (copies.Any())
            {
                await _ralreRoRepository.PunktyZalacznikis.AddRangeAsync(copies, true);
            }
        }

        #endregion

        #region KomunikatyPliki

        public async Task RemoveAnnouncementAttachment(string basePath, int announcementId, int attachmentId, UserDTO currentUser)
        {
            // This is a soft delete: the file stays on disk and the row keeps RemovedStatus.
            await CheckAnnouncement(announcementId, currentUser);
            var file = await GetAnnouncementFile(announcementId, attachmentId);
            file.Status = RemovedStatus;
            await _ralreRoRepository.KomunikatyPlikis.UpdateAsync(file);
        }

        /// <summary>
        /// There is no announcement or cadence check here. A null name keeps the old one, while
        /// Opis is always overwritten.
        /// </summary>
        public async Task UpdateAnnouncementAttachment(int announcementId, int attachmentId, NoteDTO request)
        {
            var file = await GetAnnouncementFile(announcementId, attachmentId);
            file.Nazwa = request.Name ?? file.Nazwa;
            file.Opis = request.Description;
            await _ralreRoRepository.KomunikatyPlikis.UpdateAsync(file);
        }

        public async Task<IEnumerable<AnnoFilesDTO>> AddAnnouncementAttachment(string basePath, int announcementId, IFormCollection request, UserDTO currentUser)
        {
            CheckFiles(request);
            await CheckAnnouncement(announcementId, currentUser);

            var added = new List<AnnoFilesDTO>();
            foreach (var file in request.Files)
            {
                var code = await SaveFile(basePath, file);
                // Unlike other uploads, the stored name is split: SaveFile's "<guid>.pdf" becomes
                // Kod "<guid>" and Roz ".pdf". In KomunikatyPliki, Kid holds the announcement id.
                var row = await _ralreRoRepository.KomunikatyPlikis.AddAsync(new KomunikatyPliki
                {
                    Kid = announcementId,
                    Nazwa = _fileHelper.prepareFileName(file.FileName),
                    Kod = Path.GetFileNameWithoutExtension(code),
                    Roz = Path.GetExtension(code),
                    Czas = DateTime.Now,
                    Status = ActiveStatus
                });
                added.Add(new AnnoFilesDTO { Id = row.Id, Name = row.Nazwa, Description = row.Opis ?? string.Empty, Time = row.Czas, Kid = row.Kid, Roz = row.Roz });
            }

            return added;
        }

        public async Task<(AnnoFilesDTO, Stream, string)> DownloadAnnouncementAttachment(string basePath, int announcementId, int attachmentId, UserDTO currentUser)
        {
            await CheckAnnouncement(announcementId, currentUser);
            var file = await GetAnnouncementFile(announcementId, attachmentId);

            // The path is rebuilt as Kod plus Roz, and the content type is taken from Nazwa with
            // Roz appended.
            return (new AnnoFilesDTO { Id = file.Id, Name = file.Nazwa, Description = file.Opis ?? string.Empty, Time = file.Czas, Kid = file.Kid, Roz = file.Roz },
                OpenFile(basePath, file.Kod + file.Roz), ContentType(file.Nazwa + file.Roz));
        }

        #endregion

        #region Protokoly

        public async Task<(string, Stream, string)> DownloadProtocol(string basePath, int sessionId, int protocolId, UserDTO currentUser)
        {
            // The session must be in the user's cadence, and the protocol must be active, belong
            // to that session and have a file.
            if (!await _ralreRoRepository.Sesjes.AnyAsync(session => session.Id == sessionId && session.Kid == currentUser.Kid))
            {
                throw new NotFoundException("Cannot find session with given data!");
            }

            var protocol = await _ralreRoRepository.Protokoly.FirstOrDefaultAsync(item => item.Id == protocolId && item.Sid == sessionId && item.Status == ActiveStatus);
            if (protocol == null || string.IsNullOrEmpty(protocol.Kod))
            {
                throw new NotFoundException();
            }

            // The download name is Opis, falling back to the stored Kod.
            return (protocol.Opis ?? protocol.Kod, OpenFile(basePath, protocol.Kod), ContentType(protocol.Kod));
        }

        /// <summary>
        /// The form carries the session id in "sessionId" and, optionally, the protocol type in
        /// "type" (1 by default).
        /// </summary>
        public async Task<List<BasicProtocolDTO>> AddProtocols(string basePath, IFormCollection files, UserDTO currentUser)
        {
            CheckFiles(files);
            // A missing or non-numeric sessionId, or a session that is already finished, gives the
            // same NotFoundException.
            if (!int.TryParse(files["sessionId"], out var sessionId)
                || !await _ralreRoRepository.Sesjes.AnyAsync(session => session.Id == sessionId && session.Kid == currentUser.Kid && session.Zakonczone == false))
            {
                throw new NotFoundException("Cannot find session with given data!");
            }

            // A non-numeric type also falls back to 1.
            var type = int.TryParse(files["type"], out var value) ? value : 1;
            var added = new List<BasicProtocolDTO>();
            // The scope covers the database rows only. Files saved before a failure stay on disk
            // while their rows roll back.
            using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                foreach (var file in files.Files)
                {
                    var row = await _ralreRoRepository.Protokoly.AddAsync(new Protokoly
                    {
                        Sid = sessionId,
                        Opis = _fileHelper.prepareFileName(file.FileName),
                        Kod = await SaveFile(basePath, file),
                        Typ = type,
                        Status = ActiveStatus,
                        Uid = currentUser.Lid,
                        Czas = DateTime.Now
                    });
                    added.Add(new BasicProtocolDTO { Id = row.Id, Name = row.Opis, Type = row.Typ });
                }
                scope.Complete();
            }

            return added;
        }

        #endregion

        private void CheckFiles(IFormCollection files)
        {
            // An empty upload, or one whose content types checkFileContentType rejects, throws
            // before anything is stored.
            if (files.Files.Count == 0 || !_fileHelper.checkFileContentType(files))
            {
                throw new InvalidDataException("Unsupported or missing files");
            }
        }

        private static string NewCode(string fileName)
        {
            // The "N" format gives 32 hex digits with no hyphens. Path.GetExtension keeps the
            // extension as written, so "report.PDF" gives "<32 hex>.PDF".
            return Guid.NewGuid().ToString("N") + Path.GetExtension(fileName);
        }

        private static async Task<string> SaveFile(string basePath, IFormFile file)
        {
            // The directory is created when missing. File.Create would overwrite an existing name,
            // which the fresh GUID avoids, and await using closes the stream once the copy
            // finishes.
            var code = NewCode(file.FileName);
            Directory.CreateDirectory(basePath);
            await using var stream = File.Create(Path.Combine(basePath, code));
            await file.CopyToAsync(stream);
            return code;
        }

        private static Stream OpenFile(string basePath, string code)
        {
            var path = Path.Combine(basePath, code);
            // A missing file becomes NotFoundException instead of an IO exception. The caller owns
            // the returned stream.
            if (!File.Exists(path))
            {
                throw new NotFoundException("File not found");
            }
            return File.OpenRead(path);
        }

        private static string ContentType(string fileName)
        {
            // Names with an unknown or missing extension fall back to "application/octet-stream".
            return new FileExtensionContentTypeProvider().TryGetContentType(fileName, out var contentType) ? contentType : "application/octet-stream";
        }

        private async Task<Repozytorium> GetDocument(int repositoryId, UserDTO currentUser)
        {
            // Removed documents and documents of other cadences look the same as missing ones.
            var document = await _ralreRoRepository.Repozytoria.FirstOrDefaultAsync(item => item.Id == repositoryId && item.Kid == currentUser.Kid && item.Status == ActiveStatus);
            return document ?? throw new NotFoundException("Cannot find document with given data");
        }

        private async Task<PunktyZalaczniki> GetAttachment(int pointId, int attachmentId)
        {
            // The parameters come as (pointId, attachmentId), the reverse of RegistryService's
            // helper with the same name.
            var attachment = await _ralreRoRepository.PunktyZalacznikis.FirstOrDefaultAsync(item => item.Id == attachmentId && item.Pid == pointId);
            return attachment ?? throw new NotFoundException("Cannot find attachment with given data");
        }

        private async Task<int> NextAttachmentOrder(int pointId)
        {
            // The next order is the count plus one, not the highest order plus one: a point with 3
            // attachments gives 4.
            return await _ralreRoRepository.PunktyZalacznikis.CountAsync(item => item.Pid == pointId) + 1;
        }

        private async Task CheckAnnouncement(int announcementId, UserDTO currentUser)
        {
            // Here Kid is the announcement's cadence, compared with the user's; in KomunikatyPliki
            // the same column name holds the announcement id.
            if (!await _ralreRoRepository.Komunikaties.AnyAsync(item => item.Id == announcementId && item.Kid == currentUser.Kid))
            {
                throw new NotFoundException("Cannot find announcement with given data");
            }
        }

        private async Task<KomunikatyPliki> GetAnnouncementFile(int announcementId, int attachmentId)
        {
            // Only active files of that announcement are found, so removed files can be neither
            // downloaded nor updated.
            var file = await _ralreRoRepository.KomunikatyPlikis.FirstOrDefaultAsync(item => item.Id == attachmentId && item.Kid == announcementId && item.Status == ActiveStatus);
            return file ?? throw new NotFoundException("Cannot find attachment with given data");
        }
    }
}
