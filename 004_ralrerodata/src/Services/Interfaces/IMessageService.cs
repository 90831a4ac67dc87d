/*
 * Declares the messaging contract. It covers sending SMS and email, paged SMS and email history,
 * and announcements from creation and update through calendar view, search, lookup, deletion and
 * logs. Every member is asynchronous and takes the caller as a UserDTO.
 */
using ralrero.data.DTOs.CommonDTO;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.MessageDTO;
using ralrero.data.Enums;
using ralrero.data.Models;
using Microsoft.AspNetCore.Http;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Options;
using System;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace ralrero.data.Services.Interfaces
{
    public interface IMessageService
    {
        Task<IEnumerable<SmsDTO>> GetUsersForSMSOrEmail(PeopleContactType type, UserDTO currentUser);

        Task SendSMSToUsers(SendMessageDTO requeset, UserDTO currentUser);

        /// <summary>
        /// SendSMSToUsers takes a typed SendMessageDTO. This member instead takes a raw
        /// IFormCollection, so form fields and any uploaded files arrive unparsed, and it returns a
        /// bool.
        /// </summary>
        Task<bool> SendEmailToUsers(IFormCollection request, UserDTO currentUser);

        /// <summary>
        /// The page and itemsPerPage pair is shared with GetEmails and GetAnnouncements.
        /// </summary>
        Task<IEnumerable<MessageItemDTO>> GetSMSs(int page, int itemsPerPage, UserDTO currentUser);

        Task<IEnumerable<MessageItemDTO>> GetEmails(int page, int itemsPerPage, UserDTO currentUser);

        Task<int> AddAnnoucement(AddAnnouncementDTO request, UserDTO currentUser);

        Task<int> UpdateAnnoucement(AddAnnouncementDTO request, UserDTO currentUser);

        Task<List<AnnouncementCalendarDTO>> GetAnnoucementCalendar(DateTime minDate, DateTime maxDate, UserDTO currentUser);

        Task<IEnumerable<AnnouncementDTO>> GetAnnouncements(int page, int itemsPerPage, UserDTO currentUser);

        Task<PaginatedDataResponseDTO<AnnouncementDTO>> SearchAnnouncements(PaginatedDataRequestDTO<AnnouncementSearchDTO> criteria, UserDTO currentUser);

        /// <summary>
        /// It looks up a single id yet returns an IEnumerable, so callers must handle zero or
        /// several items.
        /// </summary>
        Task<IEnumerable<AnnouncementDTO>> GetAnnouncementById(int id, UserDTO currentUser);

        Task DeleteAnnouncement(int id, UserDTO currentUser);

        Task<IEnumerable<AnnoLogsDTO>> GetAnnouncementLogs(int announcementId, UserDTO currentUser);
    }
}
