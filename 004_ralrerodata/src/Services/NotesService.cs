/*
 * Handles the notes and links of an agenda point. Each public method except CopyNotes first calls
 * CheckPointInUserSession for the point. GetNoteRow then finds a row by both point id and note id
 * and accepts only the Note type, so get, update and delete never reach a link. New rows take
 * their Kolejnosc from NextOrder. CopyNotes copies both notes and links from source points to
 * their destination points.
 */
using ralrero.common.Exceptions;
using ralrero.common.Services.Interfaces;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;

namespace ralrero.data.Services
{
    /// <summary>
    /// Notes and links of an agenda point. Both are rows of PunktyZalaczniki: a note has type
    /// Note with its text in Tresc, a link has type Url with the address in Nazwa and the shown
    /// name in Roz.
    /// </summary>
    public class NotesService : BaseService, INotesService
    {
        private readonly ILogger<NotesService> _logger;

        public NotesService(
            IeSesjaRepository ralreRoRepository,
            IConfiguration configuration,
            IExecutionTimeMeasure measure,
            ILogger<NotesService> logger) : base(ralreRoRepository, configuration, measure)
        {
            _logger = logger;
        }

        public async Task<NoteDTO> GetNote(int pointId, int noteId, UserDTO currentUser)
        {
            // The check comes first, so a point the check rejects never reaches the note lookup.
            await CheckPointInUserSession(pointId, currentUser);
            return ToNoteDTO(await GetNoteRow(pointId, noteId));
        }

        public async Task<NoteDTO> UpdateNote(int pointId, int noteId, NoteDTO request, UserDTO currentUser)
        {
            await CheckPointInUserSession(pointId, currentUser);

            var note = await GetNoteRow(pointId, noteId);
            // Null fields take defaults: Name becomes empty, IsPublic becomes false and
            // IsVisibleForUsers becomes true. Uid records the editing user.
            note.Nazwa = request.Name ?? string.Empty;
            note.Tresc = request.Description;
            note.Publiczny = request.IsPublic ?? false;
            note.WidocznyDlaRadnych = request.IsVisibleForUsers ?? true;
            note.Uid = currentUser.Lid;

            return ToNoteDTO(await _ralreRoRepository.PunktyZalacznikis.UpdateAsync(note));
        }

        public async Task<NoteDTO> AddNote(int pointId, NoteDTO request, UserDTO currentUser)
        {
            await CheckPointInUserSession(pointId, currentUser);

            // Kolejnosc is computed before the insert, so the new row counts itself out.
            var note = await _ralreRoRepository.PunktyZalacznikis.AddAsync(new PunktyZalaczniki
            {
                Pid = pointId,
                Typ = (int)PointAttachmentType.Note,
                Nazwa = request.Name ?? string.Empty,
                Tresc = request.Description,
                Publiczny = request.IsPublic ?? false,
                WidocznyDlaRadnych = request.IsVisibleForUsers ?? true,
                Rejestr = false,
                Uid = currentUser.Lid,
                Czas = DateTime.Now,
                Kolejnosc = await NextOrder(pointId)
            });

            return ToNoteDTO(note);
        }

        public async Task AddLinkAsNote(int pointId, LinkDTO request, UserDTO currentUser)
        {
            await CheckPointInUserSession(pointId, currentUser);

            // Empty or whitespace URLs are rejected only after the point check has passed.
            if (string.IsNullOrWhiteSpace(request.Url))
            {
                throw new InvalidDataException("Link should not be empty");
            }

            await _ralreRoRepository.PunktyZalacznikis.AddAsync(new PunktyZalaczniki
            {
                Pid = pointId,
                Typ = (int)PointAttachmentType.Url,
                Nazwa = request.Url,
                Roz = string.IsNullOrWhiteSpace(request.Name) ? request.Url : request.Name,
                Publiczny = request.IsPublic ?? false,
                WidocznyDlaRadnych = request.IsVisibleForUsers ?? true,
                Rejestr = false,
                Uid = currentUser.Lid,
                Czas = DateTime.Now,
                Kolejnosc = await NextOrder(pointId)
            });
        }

        public async Task DeleteNote(int pointId, int noteId, UserDTO currentUser)
        {
            await CheckPointInUserSession(pointId, currentUser);
            // A hard delete; the remaining rows keep their Kolejnosc values.
            await _ralreRoRepository.PunktyZalacznikis.DeleteAsync(await GetNoteRow(pointId, noteId));
        }

        public async Task CopyNotes(List<AgendaCopiedItemDTO> copiedAgendasData, int sessionId, UserDTO currentUser)
        {
            var sourceIds = copiedAgendasData.Select(x => x.SourceAgendaId).ToList();
            // Both notes and links are copied, while other attachment types stay behind.
            var noteTypes = new[] { (int)PointAttachmentType.Note, (int)PointAttachmentType.Url };

            var copies = (await _ralreRoRepository.PunktyZalacznikis
                    .Where(item => sourceIds.Contains(item.Pid) && noteTypes.Contains(item.Typ))
                    .AsNoTracking()
                    .ToListAsync())
                .Select(item => new PunktyZalaczniki
                {
                    Pid = (int)copiedAgendasData.First(x => x.SourceAgendaId == item.Pid).DestinationAgendaId!,
                    Typ = item.Typ,
                    Nazwa = item.Nazwa,
                    Roz = item.Roz,
                    Tresc = item.Tresc,
                    Publiczny = item.Publiczny,
                    WidocznyDlaRadnych = item.WidocznyDlaRadnych,
                    Rejestr = item.Rejestr,
                    Uid = currentUser.Lid ?? item.Uid,
                    Czas = DateTime.Now,
                    Kolejnosc = item.Kolejnosc
                })
                .ToList();

            if (copies.Any())
            {
                await _ralreRoRepository.PunktyZalacznikis.AddRangeAsync(copies, true);
            }
        }

        private async Task<PunktyZalaczniki> GetNoteRow(int pointId, int noteId)
        {
            var note = await _ralreRoRepository.PunktyZalacznikis.FirstOrDefaultAsync(item => item.Id == noteId && item.Pid == pointId && item.Typ == (int)PointAttachmentType.Note);
            return note ?? throw new NotFoundException("Cannot find note with given data");
        }

        private async Task<int> NextOrder(int pointId)
        {
            // Counts attachments of every type on the point. For example, 3 rows give order 4.
            return await _ralreRoRepository.PunktyZalacznikis.CountAsync(item => item.Pid == pointId) + 1;
        }

        private static NoteDTO ToNoteDTO(PunktyZalaczniki note)
        {
            // Roz is not mapped; this is used only on Note rows.
            return new NoteDTO
            {
                Id = note.Id,
                Name = note.Nazwa,
                Description = note.Tresc,
                IsPublic = note.Publiczny,
                IsVisibleForUsers = note.WidocznyDlaRadnych,
                Date = note.Czas
            };
        }
    }
}
