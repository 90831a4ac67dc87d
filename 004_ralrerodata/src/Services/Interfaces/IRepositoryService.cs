/*
 * Declares file operations for repository documents, point attachments, announcement attachments
 * and protocols. Many members take a basePath string beside the ids. Each download returns a tuple
 * whose middle item is a Stream, with a DTO or string first and a string last.
 * AssingSessionAttachemntFromRepository takes two base paths, one named for the repository and one
 * for attachments.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.MessageDTO;
using ralrero.data.DTOs.ProtocolDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.DTOs.ToolsDTO;
using ralrero.data.Enums;
using ralrero.data.Models;
using Microsoft.AspNetCore.Http;
using Microsoft.EntityFrameworkCore;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Threading.Tasks;
using System.Transactions;

namespace ralrero.data.Services.Interfaces
{
    public interface IRepositoryService
    {
        Task<IEnumerable<RepoDTO>> GetDocuments(int groupId, int page, int itemsOnPage, UserDTO currentUser);
        /// <summary>
        /// Besides the files and group, it takes an IPAddress, so the caller's network address is
        /// passed in with each upload.
        /// </summary>
        Task<RepoDTO> AddNewDocument(string basePath, IFormCollection files, int groupId, UserDTO currentUser, IPAddress ipAddress);
        /// <summary>
        /// Stream is IDisposable, so whoever receives this tuple, or any of the download tuples
        /// below, must dispose the stream.
        /// </summary>
        Task<(RepoDTO, Stream, string)> DownloadDocument(string basePath, int repositoryId, UserDTO currentUser);
        Task ChangeDocumentName(ChangeDocumentNameDTO changeDTO, UserDTO currentUser);
        /// <summary>
        /// It reuses ChangeDocumentNameDTO instead of a plain id and, unlike RemoveAttachment,
        /// takes no basePath.
        /// </summary>
        Task RemoveDocument(ChangeDocumentNameDTO changeDTO, UserDTO currentUser);
        /// <summary>
        /// Both this member and UpdateAnnouncementAttachment carry their data in a NoteDTO and take
        /// no basePath.
        /// </summary>
        Task UpdateAttachemnt(int pointId, int attachemntId, NoteDTO request, UserDTO currentUser);
        Task RemoveAttachment(string basePath, int pointId, int attachemntId, UserDTO currentUser);
        Task<(NoteDTO, Stream, string)> DownloadAttachment(string basePath, int pointId, int attachmentId);
        Task AssingSessionAttachemntFromRepository(string repositoryBasePath, string attahchmentBasePath, addSessionAttachementFromRepositoryDTO request, UserDTO currentUser);
        /// <summary>
        /// It takes a Punkty entity rather than an id, so callers must load it first.
        /// </summary>
        Task<List<AttachmentDTO>> GetAttachmentsForAgenda(Punkty point, UserDTO currentUser);
        Task AddAttachements(string basePath, int pointId, IFormCollection files, UserDTO currentUser);
        Task CopyAttachments(string basePath, IEnumerable<AgendaCopiedItemDTO> copiedAgendasData, int sessionId, UserDTO currentUser);
        Task RemoveAnnouncementAttachment(string basePath, int announcementId, int attachmentId, UserDTO currentUser);
        Task UpdateAnnouncementAttachment(int announcementId, int attachmentId, NoteDTO request);
        Task<IEnumerable<AnnoFilesDTO>> AddAnnouncementAttachment(string basePath, int announcementId, IFormCollection request, UserDTO currentUser);
        Task<(AnnoFilesDTO, Stream, string)> DownloadAnnouncementAttachment(string basePath, int announcementId, int attachmentId, UserDTO currentUser);
        Task<(string, Stream, string)> DownloadProtocol(string basePath, int sessionId, int protocolId, UserDTO currentUser);
        Task<List<BasicProtocolDTO>> AddProtocols(string basePath, IFormCollection files, UserDTO currentUser);
    }
}
