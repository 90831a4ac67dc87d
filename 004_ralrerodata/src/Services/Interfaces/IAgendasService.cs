/*
 * Declares agenda operations for sessions: reading, adding, updating and deleting items,
 * reordering and moving them, copying them within and between sessions, importing them, and
 * uploading attachments. Most methods take a UserDTO for the caller, while the public-info reads
 * take only a session id. Microsoft.AspNetCore.Http is imported for IFormCollection, which
 * AddMultipleAttachments receives.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.InteractiveDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Models;
using Microsoft.AspNetCore.Http;

namespace ralrero.data.Services.Interfaces;

public interface IAgendasService
{
    /// <summary>
    /// Callers that omit publicInfo pass false; GetAgendaListBySessionIdForPublicInfo is the
    /// separate read that needs no user at all.
    /// </summary>
    Task<List<AgendaDTO>> GetAgendaListForSessionId(int sessionId, UserDTO currentUser, bool publicInfo = false);

    Task<List<AgendaDTO>> GetAgendaListBySessionIdForPublicInfo(int sessionId);

    Task<AgendaDTO> GetAgendaByIdAndSession(int sessionId, int agendaId, UserDTO currentUser);

    Task UpdateAgendaItem(int sessionId, int agendaId, AgendaFormDTO request, UserDTO currentUser);

    Task<SessionActivePointDTO> GetActiveAgendaPoint(int sessionId, UserDTO currentUser);

    Task<SessionActivePointDTO> GetActiveAgendaPointPublic(int sessionId);

    Task AddAgendaItem(int sessionId, AgendaFormDTO request, UserDTO currentUser);

    Task DeleteAgendaItem(int sessionId, int agendaId, UserDTO currentUser);

    /// <summary>
    /// Unlike the neighbouring point-state setters, setPointIsDone takes an int kid instead of a
    /// UserDTO.
    /// </summary>
    Task setPointIsDone(int pid, int sid, int kid);

    Task setPiontIsHide(int pid, int sid, UserDTO currentUser);
    Task setPointIsTakenOff(int pid, int sid, UserDTO currentUser);

    Task DeleteAgendaRangeItem(int sessionId, IEnumerable<int> agendasId, UserDTO currentUser);

    Task ReorderAgendaItem(int sessionId, List<AgendaDTO> agendasDTO, UserDTO currentUser);

    Task MovePointToSpecyficOrder(int sessionId, MovePointToSpecyficOrderDTO move, UserDTO currentUser);

    /// <summary>
    /// CopyAgendaItem and the two between-session copies below take a basePath string alongside the
    /// ids, while InternalCopyAgentaItemBetweenSession does not.
    /// </summary>
    Task CopyAgendaItem(string basePath, int sessionId, int pointId, int positionId, UserDTO currentUser);

    Task ReorderAgendaAttachemnt(int pointid, IEnumerable<AttachmentDTO> attachments, UserDTO currentUser);

    Task CopyAgentaItemBetweenSession(string basePath, CopyAgentItemBetweenSessionDTO request, UserDTO currentUser);

    Task CopyMultipleAgentaItemsBetweenSession(string basePath, CopyMultipleAgentItemsBetweenSessionDTO request, UserDTO currentUser);

    /// <summary>
    /// Its return type List&lt;AgendaCopiedItemDTO&gt; is the same type that CopyResponsible and
    /// CopyOpinion take as their first argument, so its result can be passed straight to them.
    /// </summary>
    Task<List<AgendaCopiedItemDTO>> InternalCopyAgentaItemBetweenSession(int sessionId, List<Punkty> agendaItems, CopyAgentItemBetweenSessionPointOptionsDTO options, int rootPointId, UserDTO currentUser);

    Task ImportAgentaItems(int sessionId, ImportAgentaDTO importData, UserDTO currentUser);

    Task ImportAgentaItemsFromText(int sessionId, ImportAgendaItemsFromTextDTO import, UserDTO currentUser);

    Task MovePointLeft(int sessionId, int pointId, UserDTO currentUser);

    Task CopyResponsible(List<AgendaCopiedItemDTO> copiedAgendasData, int sessionId, UserDTO currentUser);

    Task CopyOpinion(List<AgendaCopiedItemDTO> copiedAgendasData, int sessionId, UserDTO currentUser);

    Task AddMultipleAttachments(int pointId, IFormCollection data, UserDTO currentUser);

    //NewCadence
    Task CopyAgentaItemBetweenSessionTemplatesNewCadence(CopyAgentItemBetweenSessionDTO request, int new_kid);
}
