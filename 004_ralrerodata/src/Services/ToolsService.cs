/*
 * Serves tool queries and edits over the shared repository: it copies repository documents into
 * session attachments, reports user activity and login history, builds attendance summaries
 * through stored procedures, and reads and writes a version changelog. Several methods check
 * existence with AnyAsync first and throw NotFoundException before loading, so a missing record
 * surfaces as an exception rather than an empty result. The two changelog writers run inside an
 * ambient TransactionScope that flows across awaits, and they log and rethrow any failure. The
 * main repository, configuration and measure go to the base constructor, while the logger and
 * IRepositoryService are kept here.
 */
using DocumentFormat.OpenXml.Bibliography;
using ralrero.common.Exceptions;
using ralrero.common.Helpers;
using ralrero.common.Services.Interfaces;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.ToolsDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using Microsoft.EntityFrameworkCore;
using Microsoft.EntityFrameworkCore.Internal;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection.Metadata;
using System.Security.Cryptography;
using System.Threading.Tasks;
using System.Transactions;

namespace ralrero.data.Services
{
    public sealed class ToolsService : BaseService, IToolsService
    {
        private readonly ILogger<ToolsService> _logger;
        /// <summary>
        /// Handles the file copy for attachments.
        /// </summary>
        private readonly IRepositoryService _repository;

        public ToolsService(IeSesjaRepository ralreRoRepository, IConfiguration configuration, IExecutionTimeMeasure measure, ILogger<ToolsService> logger, IRepositoryService repository) : base(ralreRoRepository, configuration, measure)
        {
            _logger = logger;
            _repository = repository;
        }

        /// <summary>
        /// Copies a document of the repository (MediaPath/repository) into the attachments of a
        /// point (MediaPath/attachments).
        /// </summary>
        public async Task AssignDocumentToSession(addSessionAttachementFromRepositoryDTO atDTO, UserDTO currentUser)
        {
            // A missing MediaPath setting falls back to an empty string, so both folders become
            // the relative paths "repository" and "attachments".
            var mediaPath = _configuration["MediaPath"] ?? string.Empty;
            await _repository.AssingSessionAttachemntFromRepository(Path.Combine(mediaPath, "repository"), Path.Combine(mediaPath, "attachments"), atDTO, currentUser);
        }

        public async Task<UserActivityDataDTO> GetUserActivityData(int kid, int rid, DateTime dateFrom)
        {
            // A user is left out only when both first and last name contain "MWC"; one match alone
            // still counts. This filter is repeated on the next statement and both must stay in
            // sync.
            if (!await _ralreRoRepository.Uzytkownicies.AnyAsync(x => x.Kid == kid && x.Rid == rid && x.Aktywny == true && (!x.Imie.Contains("MWC") || !x.Nazwisko.Contains("MWC")))) throw new NotFoundException("Could not find data with requested filters");

            // The sequence is not materialised, so each enumeration runs the query again: once
            // inside GetChartData and again whenever the Users projection is read.
            var users = _ralreRoRepository.Uzytkownicies.Where(x => x.Kid == kid && x.Rid == rid && x.Aktywny == true && (!x.Imie.Contains("MWC") || !x.Nazwisko.Contains("MWC"))).AsNoTracking().AsEnumerable();

            // Users is a lazy projection, while Chart is awaited here before the DTO is returned.
            return new UserActivityDataDTO() { Users = users.Select(item => new UsersActivityDTO() { Id = item.Lid, LastLoginDate = item.OstatnieLogowanie, FirstName = item.Imie, LastName = item.Nazwisko, VisitsCount = item.Wizyty, LastActivity = item.LastActivity }), Chart = await GetChartData(users, dateFrom) };
        }

        /// <summary>
        /// Builds one chart entry per user with the number of logins after dateFrom; users with
        /// none get 0.
        /// </summary>
        private async Task<IEnumerable<ChartDTO>> GetChartData(IEnumerable<Uzytkownicy> users, DateTime dateFrom)
        {
            var userIds = users.Select(x => x.Id);
            // All matching logins are loaded in one query, keeping only those strictly later than
            // dateFrom, and counted per user in memory below.
            var logsData = await _ralreRoRepository.Logowania.Where(log => userIds.Contains(log.Uid.Value) && log.Czas > dateFrom).ToListAsync();
            // For example, three loaded rows with Uid 7 give the user whose Id is 7 a Data of 3.
            return users.Select(user => new ChartDTO() { Label = $"{user.Imie} {user.Nazwisko}", Data = logsData.Count(x => x.Uid == user.Id) });
        }

        public async Task<IEnumerable<DateTime>> GetUserLastLogin(int lid, int page, int itemsOnPage)
        {
            // Only negative values are rejected, so a page or page size of zero passes through to
            // Paginate.
            if (page < 0) throw new InvalidDataException("Please specify correct page number!");
            if (itemsOnPage < 0) throw new InvalidDataException("Pleas specify correct items per page");

            if (!await _ralreRoRepository.Uzytkownicies.AnyAsync(x => x.Lid == lid)) throw new NotFoundException("User with given data does not exists!");

            // SingleAsync throws if more than one user shares the same Lid.
            var user = await _ralreRoRepository.Uzytkownicies.SingleAsync(x => x.Lid == lid);

            var userId = user.Id;

            // Ordering is by log Id, newest first, not by the Czas timestamp as in
            // GetUserLastLoginDetail.
            return await _ralreRoRepository.Logowania.Where(x => x.Uid == userId).OrderByDescending(x => x.Id).AsNoTracking().Select(x => x.Czas).Paginate(page, itemsOnPage).ToListAsync();
        }

        public async Task<List<UserLoginsDTO>> GetUserLastLoginDetail(int lid, int page, int itemsOnPage)
        {
            // Out-of-range paging is replaced with defaults rather than rejected: page 0 becomes 1
            // and itemsOnPage 0 becomes 10.
            if (page < 1) page = 1;
            if (itemsOnPage < 1) itemsOnPage = 10;

            return await _ralreRoRepository.Uzytkownicies.GetUserLogins(lid).OrderByDescending(x => x.Czas).Paginate(page, itemsOnPage).Select(item => new UserLoginsDTO() { Date = item.Czas, IpAddress = item.Ip }).ToListAsync();
        }


        public async Task<(string rada, IEnumerable<UserPresenceDTO> data)> GetUsersPresence(int kid, int rid, GetPresenceDTO request)
        {
            // rid is used only for this check and for the returned name; the procedures receive
            // kid.
            if (!await _ralreRoRepository.RadyMiejskies.AnyAsync(rada => rada.Id == rid)) throw new NotFoundException("Cannot find client with given data!");

            IEnumerable<UserPresenceDTO> data = Enumerable.Empty<UserPresenceDTO>();
            var datenow = DateTime.Now;
            // Both bounds become day offsets from today, with one extra day on the start. With
            // today the 10th, DateFrom the 3rd and DateTo the 9th, from is -(7+1) = -8 and to is
            // -1.
            var from = -((datenow.Date - request.DateFrom.Date).Days + 1);
            var to = -((datenow.Date - request.DateTo.Date).Days);
            // A positive GroupId selects the group-specific procedure; zero or less selects the
            // total report.
            if (request.GroupId > 0)
            {
                var response = _ralreRoRepository.PresenceResultWithoutId.ExecuteStoredProcedure("obecnosc_raport_data_v3", kid, from, to, request.GroupId).AsNoTracking().AsEnumerable();

                // These rows carry no id, so the zero-based row position is used as Id.
                data = response.Select((item, index) => new UserPresenceDTO() { Id = index, FirstName = item.imie, LastName = item.nazwisko, Absence = item.no, Presence = item.o, Exit = item.wyjscie ?? 0, Late = item.spoznienie ?? 0 });
            }
            else
            {
                var response = _ralreRoRepository.PresenceResult.ExecuteStoredProcedure("obecnosc_raport_data_total", kid, from, to).AsNoTracking().AsEnumerable();

                // Null exit and late counts become 0 in both branches.
                data = response.Select(item => new UserPresenceDTO() { Id = item.id, FirstName = item.imie, LastName = item.nazwisko, Absence = item.no, Presence = item.o, Exit = item.wyjscie ?? 0, Late = item.spoznienie ?? 0 });
            }

            // The council is read a second time here to return its name alongside the data.
            return ((await _ralreRoRepository.RadyMiejskies.SingleAsync(rada => rada.Id == rid)).Nazwa, data);
        }

        public async Task<List<VersionsHistoryDT0>> getVersionsHistoryData(UserDTO currentUser)
        {
            // Only entries not marked deleted are read, newest ReleaseDate first.
            var historyData = await _ralreRoRepository.RalreroChangelogs.Where(x => x.Deleted == false).Select(x => new VersionsHistoryDT0()
            {
                Id = x.Id,
                Description = x.Description,
                IsPublic = x.IsPublic,
                IsDeleted = x.Deleted,
                Time = x.ReleaseDate
            }).OrderByDescending(x => x.Time).ToListAsync();

            // Users whose mwc privilege is true see every entry; a null privilege counts as false
            // and limits the list to public entries.
            if (currentUser.Privileges.mwc.GetValueOrDefault()) return historyData;

            return historyData.Where(x => x.IsPublic).ToList();
        }

        /// <summary>
        /// Updates the entry whose Id matches the DTO, or adds a new one when none matches. An
        /// update leaves Deleted untouched, so a deleted entry stays hidden from
        /// getVersionsHistoryData.
        /// </summary>
        public async Task addVersionToHistory(VersionsHistoryDT0 versionsHistoryDT0, UserDTO currentUser)
        {
            using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    var record = _ralreRoRepository.RalreroChangelogs.Where(x => x.Id == versionsHistoryDT0.Id).FirstOrDefault();

                    if(record != null)
                    {
                        record.Description = versionsHistoryDT0.Description;
                        record.ReleaseDate = versionsHistoryDT0.Time;
                        record.IsPublic = versionsHistoryDT0.IsPublic;

                       await _ralreRoRepository.RalreroChangelogs.UpdateAsync(record);
                    }
                    else
                    {
                        // The DTO Id is not copied, so the new row's key comes from the store.
                        var history = new RalreroChangelog()
                        {
                            Deleted = false,
                            Description = versionsHistoryDT0.Description,
                            IsPublic = versionsHistoryDT0.IsPublic,
                            ReleaseDate = versionsHistoryDT0.Time
                        };

                        await _ralreRoRepository.RalreroChangelogs.AddAsync(history);
                    }

                    // Without Complete, disposing the scope rolls the write back.
                    scope.Complete();
                }
                catch (Exception ex)
                {
                    _logger.LogError(ex, nameof(addVersionToHistory));
                    scope.Dispose();
                    throw;
                }

                return;
            }
        }

        public async Task deleteVersionFromHistory(int id, UserDTO currentUser)
        {
            using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    // This NotFoundException is thrown inside the try, so it is logged as an error
                    // before being rethrown.
                    if (!await _ralreRoRepository.RalreroChangelogs.AnyAsync(x => x.Id == id)) throw new NotFoundException("Not found");

                    var record = _ralreRoRepository.RalreroChangelogs.Where(x => x.Id == id).FirstOrDefault();

                    if(record != null)
                    {
                        // Deletion is a soft delete: the row stays and getVersionsHistoryData
                        // filters it out. Deleting an already deleted entry just sets the flag
                        // again.
                        record.Deleted = true;
                        await _ralreRoRepository.RalreroChangelogs.UpdateAsync(record);
                    }
              
                    scope.Complete();
                }
                catch (Exception ex)
                {
                    _logger.LogError(ex, nameof(deleteVersionFromHistory));
                    scope.Dispose();
                    throw;
                }

                return;
            }
        }
    }
}
