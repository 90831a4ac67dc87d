/*
 * Declares the asynchronous contract for interpellations. It covers listing and searching them,
 * reading their types, managing responses and file attachments, and counting new ones for a user.
 * Most members take the caller as a UserDTO. Four members also take a basePath string beside the
 * ids: deleting a response, and adding, removing and downloading attachments.
 */
using ralrero.data.DTOs.CommonDTO;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.InterpellationDTO;
using ralrero.data.DTOs.MessageDTO;
using ralrero.data.Enums;
using ralrero.data.Models;
using Microsoft.AspNetCore.Http;
using Microsoft.Data.SqlClient;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Options;
using Newtonsoft.Json.Linq;
using System;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace ralrero.data.Services.Interfaces
{
    public interface IInterpellationsService
    {
        Task<GlobalInterpellationDTO> GetAllInterpellationsAsync(int page, UserDTO currentUser);
        Task<PaginatedIntepellationDTO> SearchIntepellation(PaginatedDataRequestDTO<GenericSearchDTO> criteria, UserDTO currentUser);
        Task<IEnumerable<InterpellationTypesDTO>> GetAllInterpellationTypesAsync();
        Task<List<AttachmentIntDTO>> GetInterpellationAttachments(int interpellationId);
        /// <summary>
        /// The result is a nullable int, so callers must handle null as well as a numeric count.
        /// </summary>
        Task<int?> GetInterpellationResponsesCount(int interpellationId);
        Task DeleteInterpellation(int interpellationId);
        Task DeleteInterpellationResponse(string basePath, int interpellationResponseId, UserDTO currentUser);
        Task AddInterpellation(InterpellationItemDTO interpellationRequest);
        Task UpdateInterpellation(InterpellationItemDTO interpellationRequest);
        Task<IEnumerable<InterpellationResponseDTO>> GetInterpellationResponses(int interpellationId, DateTime time, UserDTO currentUser);
        /// <summary>
        /// personId is a List&lt;int?&gt;, so its entries may be null. The uploaded files arrive as
        /// an IFormFileCollection, and the result comes back as InterpellationResponseDTO items
        /// rather than attachment DTOs.
        /// </summary>
        Task<IEnumerable<InterpellationResponseDTO>> AddInterpellationAttachments(string basePath, int interpellationId, List<int?> personId, bool isResponse, IFormFileCollection files, UserDTO currentUser);
        Task RemoveInterpellationAttachment(string basePath, int interpellationId, int fileId, UserDTO currentUser);
        /// <summary>
        /// The tuple carries a FileStream. FileStream is IDisposable, so whoever receives the tuple
        /// must dispose the stream once its content has been read.
        /// </summary>
        Task<(InterpellationResponseDTO, System.IO.FileStream)> DownloadAttachment(string basePath, int interpellationId, int fileId, UserDTO currentUser);
        Task<InterpellationResponseDTO> AddInterpellationResponse(InterpellationResponseDTO interpellationRequest, UserDTO currentUser);
        Task<IEnumerable<SmsDTO>> GetUsersForInterpelations(UserDTO currentUser);
        Task<int> GetNewInterpelationsCount(UserDTO currentUser);
    }
}
