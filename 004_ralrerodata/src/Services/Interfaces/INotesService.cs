/*
 * Declares note operations scoped to a point. Each single-note member takes pointId first, adds
 * noteId when it targets an existing note, and takes the caller's UserDTO last.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Enums;
using ralrero.data.Models;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Options;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace ralrero.data.Services.Interfaces
{
    public interface INotesService
    {
        Task<NoteDTO> GetNote(int pointId, int noteId, UserDTO currentUser);
        Task<NoteDTO> UpdateNote(int pointId, int noteId, NoteDTO request, UserDTO currentUser);
        Task<NoteDTO> AddNote(int pointId, NoteDTO request, UserDTO currentUser);
        Task AddLinkAsNote(int pointId, LinkDTO request, UserDTO currentUser);
        Task DeleteNote(int pointId, int noteId, UserDTO currentUser);
        /// <summary>
        /// This is the one member keyed by session instead of point. It takes the list of
        /// AgendaCopiedItemDTO entries to copy from.
        /// </summary>
        Task CopyNotes(List<AgendaCopiedItemDTO> copiedAgendasData, int sessionId, UserDTO currentUser);
    }
}
