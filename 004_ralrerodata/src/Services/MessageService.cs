/*
 * Manages announcements (Komunikaty) and outgoing SMS and email for the current user's Kid,
 * working through the repository, configuration and timing measure handed to BaseService.
 * Announcement writes and SMS sends run inside an ambient TransactionScope with async flow. The
 * announcement row, its group and person links, the SMS stored-procedure calls and the queued
 * EmailTemp rows share that scope, and an exception before Complete leaves it uncommitted.
 * Recipients come from GetUsersForSMSOrEmail, which lists contact groups with their people, and
 * prepareUsersToSendAnnouncement, which flattens that list into distinct person ids. An SMS is
 * first priced by checkCanSendSms against the summed transaction credits and only then queued by
 * SendSms; emails are not sent here but stored as EmailTemp rows.
 */
using ralrero.common.Exceptions;
using ralrero.common.Helpers;
using ralrero.data.DTOs.CommonDTO;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.MessageDTO;
using ralrero.data.Enums;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using Microsoft.AspNetCore.Http;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using System.Transactions;

namespace ralrero.data.Services
{
    /// <summary>
    /// Reads and writes go through the inherited _ralreRoRepository and _configuration.
    /// Announcement reads filter by currentUser.Kid. Announcements with Status above 1 count as
    /// live, and deleting one sets its Status to 1.
    /// </summary>
    public sealed class MessageService : BaseService, IMessageService
    {
        /// <summary>
        /// Supplies the per-user reply-to address and sender name that are copied onto queued
        /// EmailTemp rows.
        /// </summary>
        private readonly IUserSettingsService _userSettingsService;
        /// <summary>
        /// Receives each caught exception before it is rethrown, or before it is swallowed in
        /// prepareUsersToSendAnnouncement.
        /// </summary>
        private readonly ILogger<MessageService> _logger;

        /// <summary>
        /// The repository, configuration and measure go to BaseService; only the settings service
        /// and logger are kept here.
        /// </summary>
        public MessageService(IeSesjaRepository ralreRoRepository, IConfiguration configuration, ralrero.common.Services.Interfaces.IExecutionTimeMeasure measure, IUserSettingsService userSettingsService, ILogger<MessageService> logger)
            : base(ralreRoRepository, configuration, measure)
        {
            _userSettingsService = userSettingsService;
            _logger = logger;
        }

        /// <summary>
        /// Creates an announcement, links it to groups and people, and can notify recipients by SMS
        /// and email, all in one transaction scope; returns the new announcement id.
        /// TransactionScopeAsyncFlowOption.Enabled lets the ambient transaction follow the awaits
        /// across thread switches.
        /// </summary>
        public async Task<int> AddAnnoucement(AddAnnouncementDTO request, UserDTO currentUser)
        {
            using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    // CzasDodania combines the requested date with the AddTimeHours text: a date
                    // at midnight plus "14:30" gives that day at 14:30, and without AddTime it is
                    // the current time. When AddTime is set, AddTimeHours must parse as a
                    // TimeSpan, or TimeSpan.Parse throws and the scope is not completed. Wersja
                    // starts at 1, Termin is kept only when IsInCalendar is true, and Code is an
                    // 8-character generated code.
                    var announcement = new Komunikaty
                    {
                        Uid = currentUser.Lid,
                        Status = request.Status,
                        CzasDodania = request.AddTime.HasValue ? request.AddTime.Value.Add(TimeSpan.Parse(request.AddTimeHours)) : DateTime.Now,
                        Tresc = request.Description ?? string.Empty,
                        Temat = request.Title,
                        Kid = currentUser.Kid,
                        Wersja = 1,
                        Czas = DateTime.Now,
                        Code = StringExtenstions.GenerateCode(8),
                        Termin = request.IsInCalendar == true ? request.MeetingDate : null
                    };

                    // The returned entity is used from here on, because its Id is the foreign key
                    // for the link rows added next.
                    announcement = await _ralreRoRepository.Komunikaties.AddAsync(announcement);

                    // Null or empty lists add no link rows.
                    await AssingGroupsToAnnouncement(announcement, request.Groups);
                    await AssingUsersToAnnouncement(announcement, request.Users);

                    // SendSms and SendEmail are nullable and null counts as false.
                    // prepareUsersToSendAnnouncement accepts null Groups or Users despite the
                    // null-forgiving operators.
                    if (request.SendSms ?? false)
                    {
                        // Only people with a phone number are candidates, so selected people
                        // without one are dropped from the SMS list.
                        var usersIdsToSendSms = await prepareUsersToSendAnnouncement(PeopleContactType.ContactsWithPhoneNumber,
                            request.Groups!,
                            request.Users!,
                            currentUser);

                        // The SMS text is a fixed notice plus the title, not the announcement
                        // body, so its length and credits per message depend only on the title.
                        var msg = new SendMessageDTO { ids = usersIdsToSendSms, Description = $"Dodano komunikat do systemu ralreRo: {request.Title}" };

                        // Throws InsufficientSMSCreditsException or ArgumentOutOfRangeException
                        // before any SMS is queued; either one ends the method without Complete.
                        var messageNeedCredits = await checkCanSendSms(msg, currentUser);

                        await SendSms(msg, currentUser, messageNeedCredits);
                    }

                    // Email recipients are resolved separately, because the email candidate list
                    // holds only people with an email address.
                    if (request.SendEmail ?? false)
                    {
                        var usersIdsToSendEmail = await prepareUsersToSendAnnouncement(PeopleContactType.ContactsWithEmailAddress,
                            request.Groups!,
                            request.Users!,
                            currentUser);

                        await SendEmailAnnouncement(request.Title!, request.Description!, usersIdsToSendEmail, currentUser);
                    }

                    // Reached only when every step above succeeded; the transaction commits when
                    // the using block disposes the scope.
                    scope.Complete();

                    return announcement.Id;
                }
                catch (InsufficientSMSCreditsException sms_ex)
                {
                    // Credit shortfalls are logged with their own message and rethrown unchanged,
                    // so callers receive the exception with its credit numbers.
                    _logger.LogError(sms_ex, sms_ex.Message);
                    scope.Dispose();
                    throw;
                }
                catch (Exception ex)
                {
                    // Any other failure is logged under the method name and rethrown.
                    _logger.LogError(ex, nameof(AddAnnoucement));
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Edits a live announcement of the caller's Kid identified by request.Id and bumps its
        /// version. It replaces group and person links when lists are given and can resend the SMS
        /// and email notices the same way AddAnnoucement does. Returns the announcement id.
        /// </summary>
        public async Task<int> UpdateAnnoucement(AddAnnouncementDTO request, UserDTO currentUser)
        {
            using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    // The existence check turns a missing, deleted (Status 1 or lower) or
                    // other-Kid id into NotFoundException, instead of the
                    // InvalidOperationException that SingleAsync would throw.
                    if (!await _ralreRoRepository.Komunikaties.AnyAsync(annoucement => annoucement.Kid == currentUser.Kid
                                                                              && annoucement.Status > 1
                                                                              && annoucement.Id == request.Id))
                    {
                        throw new NotFoundException("Brak wskazanego identyfikatora");
                    }

                    var annoucement = await _ralreRoRepository.Komunikaties.SingleAsync(annoucement => annoucement.Kid == currentUser.Kid
                                                                              && annoucement.Status > 1
                                                                              && annoucement.Id == request.Id);

                    // The editor becomes the author (Uid), so the displayed author changes to
                    // whoever saved last.
                    annoucement.Uid = currentUser.Lid;
                    annoucement.Status = request.Status;
                    annoucement.Tresc = request.Description ?? string.Empty;
                    annoucement.Temat = request.Title;
                    // Wersja counts saves: 1 after creation, 2 after the first update.
                    annoucement.Wersja += 1;
                    annoucement.Czas = DateTime.Now;
                    annoucement.Termin = request.IsInCalendar == true ? request.MeetingDate : null;
                    // The same rule as in AddAnnoucement applies, so an update without AddTime
                    // moves the add time to the moment of editing.
                    annoucement.CzasDodania = request.AddTime.HasValue ? request.AddTime.Value.Add(TimeSpan.Parse(request.AddTimeHours)) : DateTime.Now;

                    annoucement = await _ralreRoRepository.Komunikaties.UpdateAsync(annoucement);

                    // A null list keeps the existing links, an empty list removes all of them, and
                    // a non-empty list replaces them.
                    await UpdateGroupsToAnnouncement(annoucement, request.Groups);
                    await UpdateUsersToAnnouncement(annoucement, request.Users);

                    if (request.SendSms ?? false)
                    {
                        var usersIdsToSendSms = await prepareUsersToSendAnnouncement(PeopleContactType.ContactsWithPhoneNumber,
                            request.Groups,
                            request.Users,
                            currentUser);

                        var msg = new SendMessageDTO { ids = usersIdsToSendSms, Description = $"Dodano komunikat do systemu ralreRo: {request.Title}" };

                        var messageNeedCredits = await checkCanSendSms(msg, currentUser);

                        await SendSms(msg, currentUser, messageNeedCredits);
                    }

                    if (request.SendEmail ?? false)
                    {
                        var usersIdsToSendEmail = await prepareUsersToSendAnnouncement(PeopleContactType.ContactsWithEmailAddress,
                            request.Groups,
                            request.Users,
                            currentUser);

                        await SendEmailAnnouncement(request.Title, request.Description, usersIdsToSendEmail, currentUser);
                    }

                    // Without this call, neither the updates nor the notifications above are
                    // committed.
                    scope.Complete();

                    return annoucement.Id;
                }
                catch (Exception ex)
                {
                    _logger.LogError(ex, nameof(UpdateAnnoucement));
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Builds the distinct person ids to notify: every person in each selected group, plus each
        /// selected person found in any group the caller can see with the required contact type.
        /// Example: groups [3] and users [7], where group 3 lists people 5 and 7 and group 4 lists
        /// 7 and 9, gives 5 and 7 from the group pass and 7 twice from the user pass; Distinct
        /// reduces this to [5, 7]. On any exception it logs and returns an empty list, so the
        /// caller goes on with no recipients.
        /// </summary>
        private async Task<List<int>> prepareUsersToSendAnnouncement(PeopleContactType type, List<int> selected_groups, List<int> selected_users, UserDTO currentUser)
        {
            try
            {
                var output = new List<int>();

                // Each entry is one group (id) whose options are its people (value = person id),
                // already filtered by contact type.
                var people = await GetUsersForSMSOrEmail(type, currentUser);

                // A null or empty selection skips this pass.
                if ((selected_groups != null) && (selected_groups.Count() > 0))
                {
                    // id is the group id, matched against the selected group ids.
                    var selected_groups_users = people.Where(x => selected_groups.Contains(x.id!.Value)).ToList();

                    foreach (var item in selected_groups_users)
                    {
                        output.AddRange(item.options.Select(x => x.value!.Value).ToList());
                    }
                }

                // Selected people outside the visible groups, or lacking the contact type, never
                // appear in options and so are not added.
                if ((selected_users != null) && (selected_users.Count() > 0))
                {
                    foreach (var item in people)
                    {
                        output.AddRange(item.options.Where(x => selected_users.Contains(x.value!.Value)).Select(x => x.value!.Value).ToList());
                    }
                }

                // Distinct removes people reached both through a group and directly, or through
                // several groups, so each gets one message.
                return output.Distinct().ToList();
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(prepareUsersToSendAnnouncement));
                return new List<int>();
            }
        }

        /// <summary>
        /// Inserts one KomunikatyGrupy row per group id, with Kid set to the announcement id; null
        /// or empty input inserts nothing. Duplicate ids in the input produce duplicate rows.
        /// </summary>
        private async Task AssingGroupsToAnnouncement(Komunikaty announcement, IEnumerable<int> groupsId)
        {
            if (groupsId == null)
            {
                return;
            }

            if (!groupsId.Any())
            {
                return;
            }

            // The projection is lazy and is enumerated by AddRangeAsync.
            var announcementsGroups = groupsId.Select(groupId =>
                                                      new KomunikatyGrupy
                                                      {
                                                          Gid = groupId,
                                                          Kid = announcement.Id
                                                      });

            // saveChanges: true persists the rows at once, inside the caller's transaction scope.
            await _ralreRoRepository.KomunikatyGrupies.AddRangeAsync(announcementsGroups, saveChanges: true);
        }

        /// <summary>
        /// Works like AssingGroupsToAnnouncement but for people: one KomunikatyLudzie row per
        /// person id, and nothing for null or empty input.
        /// </summary>
        private async Task AssingUsersToAnnouncement(Komunikaty announcement, IEnumerable<int> usersId)
        {
            if (usersId == null)
            {
                return;
            }

            if (!usersId.Any())
            {
                return;
            }

            var announcementsUsers = usersId.Select(userId =>
                                                      new KomunikatyLudzie
                                                      {
                                                          Lid = userId,
                                                          Kid = announcement.Id
                                                      });

            await _ralreRoRepository.KomunikatyLudzies.AddRangeAsync(announcementsUsers, saveChanges: true);
        }

        /// <summary>
        /// Soft-deletes: the row stays, but Status 1 puts it outside every "Status &gt; 1" filter
        /// used by the reads in this class. Ids that are missing, belong to another Kid or are
        /// already deleted give NotFoundException.
        /// </summary>
        public async Task DeleteAnnouncement(int id, UserDTO currentUser)
        {
            using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    // Checked first so that an absent row raises NotFoundException rather than
                    // SingleAsync's InvalidOperationException.
                    if (!await _ralreRoRepository.Komunikaties.AnyAsync(announcement => announcement.Kid == currentUser.Kid
                                                                              && announcement.Status > 1
                                                                              && announcement.Id == id))
                    {
                        throw new NotFoundException();
                    }

                    var announcement = await _ralreRoRepository.Komunikaties.SingleAsync(announcement => announcement.Kid == currentUser.Kid
                                                                &&
                                                                announcement.Status > 1
                                                                && 
                                                                announcement.Id == id);

                    // Links, reads and files are kept; only the status changes.
                    announcement.Status = 1;

                    await _ralreRoRepository.Komunikaties.UpdateAsync(announcement);

                    scope.Complete();
                }
                catch (Exception ex)
                {
                    _logger.LogError(ex, nameof(DeleteAnnouncement));
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Returns live announcements of the caller's Kid whose meeting date (Termin) lies between
        /// minDate and maxDate, both bounds inclusive in the existence check, or an empty list when
        /// none match. The mapping to DTOs is done by the repository's GetAlBeetween.
        /// </summary>
        public async Task<List<AnnouncementCalendarDTO>> GetAnnoucementCalendar(DateTime minDate, DateTime maxDate, UserDTO currentUser)
        {
            var hasEntities = await _ralreRoRepository.Komunikaties.AnyAsync(announcement => announcement.Kid == currentUser.Kid
                &&
                (announcement.Termin != null && announcement.Termin >= minDate && announcement.Termin <= maxDate)
                &&
                announcement.Status > 1);

            if (!hasEntities)
            {
                // Returns a new empty list, so callers never get null.
                return Enumerable.Empty<AnnouncementCalendarDTO>().ToList();
            }

            // Kid must be set here; the .Value access throws when the user has none.
            return await _ralreRoRepository.Komunikaties.GetAlBeetween(minDate, maxDate, currentUser.Kid!.Value);
        }

        /// <summary>
        /// Returns a one-element sequence holding the live announcement with this id in the
        /// caller's Kid, or throws NotFoundException.
        /// </summary>
        public async Task<IEnumerable<AnnouncementDTO>> GetAnnouncementById(int id, UserDTO currentUser)
        {
            if (!await _ralreRoRepository.Komunikaties.AnyAsync(announcement => announcement.Kid == currentUser.Kid
                                                                              && announcement.Status > 1
                                                                              && announcement.Id == id))
            {
                throw new NotFoundException();
            }

            var announcement = await _ralreRoRepository.Komunikaties.SingleAsync(announcement => announcement.Kid == currentUser.Kid
                                                                        &&
                                                                announcement.Status > 1
                                                                &&
                                                                announcement.Id == id);

            // Only the author is loaded, because GetAnnouncementDTO takes the author name from
            // this list.
            var people = await _ralreRoRepository.Ludzies.Where(x => x.Id == announcement.Uid).AsNoTracking().ToListAsync();

            var output = new List<AnnouncementDTO>();

            var item = await GetAnnouncementDTO(announcement, people, currentUser);

            output.Add(item);

            return output;
        }

        /// <summary>
        /// Lists who read a live announcement, one entry per reader, with first and last read times
        /// taken from the log rows returned by the stored procedure get_komunikat_odczyty. Throws
        /// NotFoundException for ids that are missing, deleted or belong to another Kid.
        /// </summary>
        public async Task<IEnumerable<AnnoLogsDTO>> GetAnnouncementLogs(int announcementId, UserDTO currentUser)
        {
            if (!await _ralreRoRepository.Komunikaties.AnyAsync(announcement => announcement.Kid == currentUser.Kid
                                                                              && announcement.Status > 1
                                                                              && announcement.Id == announcementId))
            {
                throw new NotFoundException();
            }

            // The stored-procedure result is read synchronously and kept in memory; the hash set
            // drops rows that compare equal.
            var reads = _ralreRoRepository.GetAnnouncementLogs
                                         .ExecuteStoredProcedure("get_komunikat_odczyty", announcementId)
                                         .AsNoTracking()
                                         .ToHashSet();

            // Rows are first reduced to distinct readers (Uid, first name, surname). Each reader's
            // Time is then its earliest Czas and LastTime its latest: reads at 09:00, 12:00 and
            // 10:00 by one user give Time 09:00 and LastTime 12:00. The outer sequence is lazy and
            // is evaluated when the caller enumerates it.
            return reads.Select(item => new
            {
                item.Uid,
                item.Imie,
                item.Nazwisko
            }).Distinct()
              .Select(item => new AnnoLogsDTO
              {
                  Time = reads.Where(log => log.Uid == item.Uid).Select(log => log.Czas).Min(),
                  LastTime = reads.Where(log => log.Uid == item.Uid).Select(log => log.Czas).Max(),
                  Uid = item.Uid,
                  User = $"{item.Imie} {item.Nazwisko}"
              });
        }

        /// <summary>
        /// Returns one page of the caller's live announcements, using the ordering and paging of
        /// the repository's GetAll and Paginate, with each item mapped by GetAnnouncementDTO.
        /// </summary>
        public async Task<IEnumerable<AnnouncementDTO>> GetAnnouncements(int page, int itemsPerPage, UserDTO currentUser)
        {
            
                // The early return skips building queries when the Kid has no live announcements.
                if (!await _ralreRoRepository.Komunikaties.AnyAsync(annoucement => annoucement.Kid == currentUser.Kid
                                                                                  && annoucement.Status > 1))
                {
                    return Enumerable.Empty<AnnouncementDTO>().ToList();
                }

                // q is still an unexecuted query; it runs twice below, once for author ids and
                // once for the full rows.
                var q = _ralreRoRepository.Komunikaties.GetAll(currentUser.Kid!.Value).Paginate(page, itemsPerPage);

                // Collects the distinct author ids of this page so that all authors are fetched in
                // one query.
                var announcementsUids = (await q.Select(x => new 
                {
                    x.Id,
                    x.Uid
                }).AsNoTracking().ToListAsync()).Select(x => x.Uid)
                                                .Distinct()
                                                .ToList();

                var people = await _ralreRoRepository.Ludzies.Where(x => announcementsUids.Contains(x.Id)).AsNoTracking().ToListAsync();

                var announcements = await q.AsNoTracking().ToListAsync();

                var output = new List<AnnouncementDTO>();

                // Items are mapped one after another, because GetAnnouncementDTO awaits a count
                // query for each item.
                foreach (var item in announcements)
                {
                    var announcement = await GetAnnouncementDTO(item, people, currentUser);

                    output.Add(announcement);
                }

                return output;
        }

        /// <summary>
        /// Searches the caller's announcements. Date limits are applied in the database. Text and
        /// group filtering, sorting, counting and paging happen in memory on the full matching set,
        /// so the reported total counts matches before paging. Exceptions are logged and rethrown.
        /// </summary>
        public async Task<PaginatedDataResponseDTO<AnnouncementDTO>> SearchAnnouncements(PaginatedDataRequestDTO<AnnouncementSearchDTO> criteria, UserDTO currentUser)
        {
            try
            {
                var q = _ralreRoRepository.Komunikaties.GetAll(currentUser.Kid!.Value);

                // Both date limits are inclusive and compare against CzasDodania (the add time),
                // not the meeting date.
                if (criteria.Data.DateFrom != null)
                {
                    q = q.Where(x => x.CzasDodania >= criteria.Data.DateFrom);
                }

                if (criteria.Data.DateTo != null)
                {
                    q = q.Where(x => x.CzasDodania <= criteria.Data.DateTo);
                }

                // Author ids and announcement ids of all matches are loaded first, so people,
                // reads, group links, person links and files are each fetched once for the whole
                // set rather than per announcement.
                var announcementsUids = (await q.Select(x => new 
                {
                    x.Id,
                    x.Uid
                }).AsNoTracking().ToListAsync()).Select(x => x.Uid)
                      .Distinct()
                      .ToList();

                var announcementsIds = (await q.Select(x => new 
                {
                    x.Id,
                    x.Uid
                }).AsNoTracking().ToListAsync()).Select(x => x.Id)
                                                .Distinct()
                                                .ToList();

                var people = await _ralreRoRepository.Ludzies.Where(x => announcementsUids.Contains(x.Id)).AsNoTracking().ToListAsync();

                // Yields one Kid value per read row; Shows below counts how often each
                // announcement id occurs.
                var announcementsReads = await _ralreRoRepository.KomunikatyOdczyts
                                                                .Where(x => announcementsIds.Contains(x.Kid!.Value))
                                                                .AsNoTracking()
                                                                .Select(x => x.Kid!.Value)
                                                                .ToListAsync();


                var announcementsGroups = await _ralreRoRepository.KomunikatyGrupies.Where(x => announcementsIds.Contains(x.Kid!.Value))
                                                                        .Select(x => new
                                                                        {
                                                                            x.Kid,
                                                                            x.Gid,
                                                                        })
                                                                        .AsNoTracking()
                                                                        .ToListAsync();

                var announcementsPeople = await _ralreRoRepository.KomunikatyLudzies.Where(x => announcementsIds.Contains(x.Kid!.Value))
                                                                        .Select(x => new
                                                                        {
                                                                            x.Kid,
                                                                            x.Lid,
                                                                        })
                                                                        .AsNoTracking()
                                                                        .ToListAsync();

                // Only files with Status above 1 are listed.
                var announcementsFiles = await _ralreRoRepository.KomunikatyPlikis
                                                          .Where(announcementFile => announcementsIds.Contains(announcementFile.Kid!.Value) && announcementFile.Status > 1)
                                                          .Select(announcementFile => new AnnoFilesDTO
                                                          {
                                                              Id = announcementFile.Id,
                                                              Description = announcementFile.Opis,
                                                              Name = announcementFile.Nazwa,
                                                              Time = announcementFile.Czas,
                                                              Kid = announcementFile.Kid,
                                                              Roz = announcementFile.Roz
                                                          })
                                                          .AsNoTracking()
                                                          .ToListAsync();

                var output = new PaginatedDataResponseDTO<AnnouncementDTO>();

                var announcements = await q.AsNoTracking().ToListAsync();

                // Null Tresc and Temat become empty strings, so the text filter below always works
                // on strings. Author is empty when the author is not among the loaded people.
                output.Items = announcements.Select(announcement => new AnnouncementDTO
                {
                    Id = announcement.Id,
                    Status = announcement.Status,
                    Description = announcement.Tresc ?? string.Empty,
                    MeetingDate = announcement.Termin,
                    LastUpdateTime = announcement.Czas,
                    AddTime = announcement.CzasDodania,
                    IsInCalendar = announcement.Termin.HasValue,
                    Title = announcement.Temat ?? string.Empty,
                    Author = people.Where(x => x.Id == announcement.Uid)
                                   .Select(x => $"{x.Imie} {x.Nazwisko}")
                                   .FirstOrDefault() ?? string.Empty,
                    Shows = announcementsReads.Count(x => x == announcement.Id),
                    Groups = announcementsGroups.Where(x => x.Kid == announcement.Id)
                                                .Select(x => x.Gid!.Value),
                    Users = announcementsPeople.Where(x => x.Kid == announcement.Id)
                                               .Select(x => x.Lid!.Value),
                    Files = announcementsFiles.Where(x => x.Kid == announcement.Id)
                }).ToList();

                // Split() with no arguments splits on whitespace; words are lower-cased and empty
                // pieces removed. An item matches when any word is a substring of its description,
                // author or title, ignoring case. For example, "zebranie klasa" keeps an item
                // whose title holds "Zebranie" even if "klasa" appears nowhere.
                if (!string.IsNullOrEmpty(criteria.Data.SearchText))
                {
                    var words = criteria.Data.SearchText.Split()
                        .Select(item => item.ToLowerInvariant().Trim())
                        .Where(item => !string.IsNullOrEmpty(item))
                        .ToList();

                    output.Items = output.Items.Where(item =>
                    {
                        if (!string.IsNullOrEmpty(item.Description) && words.Any(x => item.Description.ToLowerInvariant().Contains(x)))
                        {
                            return true;
                        }

                        if (!string.IsNullOrEmpty(item.Author) && words.Any(x => item.Author.ToLowerInvariant().Contains(x)))
                        {
                            return true;
                        }

                        return !string.IsNullOrEmpty(item.Title) && words.Any(x => item.Title.ToLowerInvariant().Contains(x));
                    }).ToList();
                }

                // Keeps only announcements linked to the chosen group id.
                if (criteria.Data.Group != null)
                {
                    output.Items = output.Items.Where(item =>
                        item.Groups.Contains(criteria.Data.Group.Value)).ToList();
                }

                // Higher status comes first, then the newest add time within the same status.
                output.Items = output.Items.OrderByDescending(x => x.Status).ThenByDescending(x => x.AddTime).ToList();

                // Counted before paging, so TotalItems is the full number of matches.
                output.Paginated.TotalItems = output.Items.Count();
                output.Paginated.ItemsPerPage = criteria.Paginated.ItemsPerPage;
                output.Paginated.CurrentPage = criteria.Paginated.Page;

                // Paging is applied last, to the filtered and sorted list.
                output.Items = output.Items.Paginate(criteria.Paginated.Page,
                                                     criteria.Paginated.ItemsPerPage)
                                           .ToList();

                return output;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(SearchAnnouncements));
                throw;
            }
        }

        /// <summary>
        /// Maps one announcement entity to its DTO. Author comes from the supplied people list and
        /// is empty when not found. Shows is counted at once with an awaited query. Groups, Users
        /// and Files stay deferred queries that run against the repository each time the caller
        /// enumerates them, and Files are limited to Status above 1.
        /// </summary>
        private async Task<AnnouncementDTO> GetAnnouncementDTO(Komunikaty announcement, IEnumerable<Ludzie> people, UserDTO currentUser)
        {
            return new AnnouncementDTO
            {
                Id = announcement.Id,
                Status = announcement.Status,
                Description = announcement.Tresc,
                MeetingDate = announcement.Termin.HasValue ? announcement.Termin.Value : null,
                LastUpdateTime = announcement.Czas,
                AddTime = announcement.CzasDodania,
                IsInCalendar = announcement.Termin.HasValue,
                Title = announcement.Temat,
                Author = people.Where(x => x.Id == announcement.Uid)
                               .Select(x => $"{x.Imie} {x.Nazwisko}")
                               .FirstOrDefault() ?? string.Empty,
                Shows = await _ralreRoRepository.KomunikatyOdczyts.CountAsync(item => item.Kid == announcement.Id),
                Groups = _ralreRoRepository.KomunikatyGrupies.Where(announcementGroup => announcementGroup.Kid == announcement.Id).AsNoTracking().Select(announcementGroup => announcementGroup.Gid!.Value).AsEnumerable(),
                Users = _ralreRoRepository.KomunikatyLudzies.Where(announcementUser => announcementUser.Kid == announcement.Id).AsNoTracking().Select(announcementUser => announcementUser.Lid!.Value).AsEnumerable(),
                Files = _ralreRoRepository.KomunikatyPlikis.Where(announcementFile => announcementFile.Kid == announcement.Id && announcementFile.Status > 1).AsNoTracking().Select(announcementFile => new AnnoFilesDTO
                {
                    Id = announcementFile.Id,
                    Description = announcementFile.Opis,
                    Name = announcementFile.Nazwa,
                    Time = announcementFile.Czas,
                    Kid = announcement.Id,
                    Roz = announcementFile.Roz
                }).AsEnumerable()
            };
        }

        /// <summary>
        /// Returns one page of emails whose recipient (Lid) is a contact of the caller's Kid,
        /// newest id first. From and To are the full names of sender and recipient looked up in the
        /// same contact list, and are null when that person is not among the contacts.
        /// </summary>
        public async Task<IEnumerable<MessageItemDTO>> GetEmails(int page, int itemsPerPage, UserDTO currentUser)
        {
            // Contacts are loaded once and used both as the recipient filter and to resolve names
            // in memory.
            var people = await _ralreRoRepository.WidokKontakties.Where(contact => contact.Kid == currentUser.Kid).AsNoTracking().ToListAsync();

            var peopleIds = people.Select(contact => contact.Id);

            return (await _ralreRoRepository.Emailes.Where(email => peopleIds.Contains(email.Lid!.Value))
                                    .OrderByDescending(email => email.Id)
                                    .AsNoTracking()
                                    .Paginate(page, itemsPerPage)
                                    .AsNoTracking()
                                    .ToListAsync()).Select(email => new MessageItemDTO
                                    {
                                        Id = email.Id,
                                        From = people.Where(x => x.Id == email.Uid)
                                                     .Select(x => $"{x.Imie} {x.Nazwisko}")
                                                     .FirstOrDefault(),
                                        To = people.Where(x => x.Id == email.Lid)
                                                   .Select(x => $"{x.Imie} {x.Nazwisko}")
                                                   .FirstOrDefault(),
                                        Subject = email.Tytul,
                                        Text = email.Tresc,
                                        Time = email.Czas
                                    });
        }

        /// <summary>
        /// Works like GetEmails but for SMS: recipients (AdresatId) must be contacts of the
        /// caller's Kid, results are ordered by Czas descending, and each carries its send time and
        /// ApiStatus.
        /// </summary>
        public async Task<IEnumerable<MessageItemDTO>> GetSMSs(int page, int itemsPerPage, UserDTO currentUser)
        {
            var people = await _ralreRoRepository.WidokKontakties.Where(contact => contact.Kid == currentUser.Kid).AsNoTracking().ToListAsync();

            var peopleIds = people.Select(contact => contact.Id);

            return (await _ralreRoRepository.Smsies.Where(sms => peopleIds.Contains(sms.AdresatId!.Value))
                                    .OrderByDescending(sms => sms.Czas)
                                    .AsNoTracking()
                                    .Paginate(page, itemsPerPage)
                                    .ToListAsync()).Select(sms => new MessageItemDTO
            {
                Id = sms.Id,
                To = people.Where(x => x.Id == sms.AdresatId)
                           .Select(x => $"{x.Imie} {x.Nazwisko}")
                           .FirstOrDefault(),
                From = people.Where(x => x.Id == sms.Uid)
                             .Select(x => $"{x.Imie} {x.Nazwisko}")
                             .FirstOrDefault(),
                Text = sms.Tresc,
                Time = sms.CzasWyslania,
                Status = sms.ApiStatus
            });
        }

        /// <summary>
        /// Builds the recipient picker. For each contact group the caller may use, it lists the
        /// people having the requested contact type as SelectDTO items, with value = person id and
        /// label "first name surname". Returns an empty sequence when the Kid has no group that is
        /// both active and visible, and leaves out groups with no matching people.
        /// </summary>
        public async Task<IEnumerable<SmsDTO>> GetUsersForSMSOrEmail(PeopleContactType type, UserDTO currentUser)
        {
            if (!await _ralreRoRepository.LudzieTypies.AnyAsync(group => group.Kid == currentUser.Kid
                                                                        && group.Aktywny == true
                                                                        && group.Widoczny == true))
            {
                return Enumerable.Empty<SmsDTO>();
            }

            var result = new List<SmsDTO>();

            // Which groups count as not blocked for this user is decided by
            // AllNotBlockedGroupsByUserId; Lid and Kid must both be set.
            var groups = await _ralreRoRepository.LudzieTypies.AllNotBlockedGroupsByUserId(currentUser.Lid!.Value, currentUser.Kid!.Value);

            foreach (var group in groups)
            {
                // Runs one query per group; people are sorted by surname, then by first name.
                var options = await _ralreRoRepository.Ludzies.GetByContactType(type, group.Id)
                                                       .OrderBy(x => x.Nazwisko)
                                                       .ThenBy(x => x.Imie)
                                                       .Select(people => new SelectDTO
                                                       {
                                                           value = people.Id,
                                                           label = String.Format("{0} {1}", people.Imie, people.Nazwisko)
                                                       }).ToListAsync();

                if (options.Count > 0)
                {
                    var item = new SmsDTO
                    {
                        id = group.Id,
                        label = group.Nazwa,
                        options = options
                    };

                    result.Add(item);
                }
            }

            return result;
        }

        /// <summary>
        /// Queues one SMS per recipient id by calling the dodaj_sms_v3 stored procedure with the
        /// recipient, the converted text, the credits per message and the sender Lid. Any exception
        /// is logged and rethrown, so the caller's transaction scope is not completed.
        /// </summary>
        private async Task SendSms(SendMessageDTO requeset, UserDTO currentUser, int creditsPerMessage)
        {
            try
            {
                // The text is converted once for all recipients.
                var asciiMessage = GetSMSMessage(requeset.Description);

                foreach (var id in requeset.ids)
                {
                    // ToListAsync forces the procedure to execute; its result is not used.
                    await _ralreRoRepository.DodajSms
                        .ExecuteStoredProcedure("ftbsql.dodaj_sms_v3", id,
                                                asciiMessage, creditsPerMessage,
                                                currentUser.Lid!.Value)
                        .AsNoTracking()
                        .ToListAsync();
                }
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(SendSms));
                throw;
            }
        }

        /// <summary>
        /// Validates an SMS request and returns the credits one message costs. More than 600
        /// characters raises ArgumentOutOfRangeException. Otherwise the total is credits per
        /// message times the number of recipient ids, compared with the summed credits of the
        /// user's Rid. For example, 200 characters to 5 people costs 2 × 5 = 10, so a balance of 8
        /// raises InsufficientSMSCreditsException carrying 8 and 10. An empty recipient list costs
        /// 0 and passes whenever the balance is not negative.
        /// </summary>
        private async Task<int> checkCanSendSms(SendMessageDTO requeset, UserDTO currentUser)
        {
            try
            {
                // The length is measured on the unconverted Description. Since 600 is above the
                // 450 upper bound of the 3-credit band, lengths from 451 to 600 cost 4 credits.
                if (requeset.Description.Length > 600)
                {
                    throw new ArgumentOutOfRangeException("Za długa wiadomość sms - limit 600 znaków");
                }

                // Rid must be set; the .Value access throws otherwise.
                var clientCredits = await GetClientCredits(currentUser.Rid!.Value);

                var creditsPerMessage = CreditsByMessageLenght(requeset.Description);

                var messagesAmount = CalculateNeedCredits(creditsPerMessage, requeset.ids.Count);

                if (messagesAmount > clientCredits)
                {
                    throw new InsufficientSMSCreditsException(
                        clientCredits,
                        messagesAmount,
                        "Nie wystarczająca liczba kredytów");
                }

                return creditsPerMessage;
            }
            catch (InsufficientSMSCreditsException sms_ex)
            {
                _logger.LogError(sms_ex, sms_ex.Message);
                throw;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(checkCanSendSms));
                throw;
            }
        }

        /// <summary>
        /// Entry point for a direct SMS: it checks credits and queues the messages inside one
        /// transaction scope, so Complete is reached only when both checking and queuing succeed.
        /// </summary>
        public async Task SendSMSToUsers(SendMessageDTO requeset, UserDTO currentUser)
        {
            using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    var creditsPerMessage = await checkCanSendSms(requeset, currentUser);

                    await SendSms(requeset, currentUser, creditsPerMessage);

                    scope.Complete();
                }
                catch (InsufficientSMSCreditsException sms_ex)
                {
                    _logger.LogError(sms_ex, sms_ex.Message);
                    scope.Dispose();
                    throw;
                }
                catch (Exception ex)
                {
                    _logger.LogError(ex, nameof(SendSMSToUsers));
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Queues one announcement email per person id as EmailTemp rows, each with the same HTML
        /// body built from the template and with the title in the subject. Returns false without
        /// writing anything when ids is empty, and true after the rows are saved.
        /// </summary>
        public async Task<bool> SendEmailAnnouncement(string title, string? body, List<int> ids, UserDTO currentUser)
        {
            try
            {
                if (ids.Count <= 0)
                {
                    return false;
                }

                // A composite format string: {0} receives the title and {1} the body. The body is
                // inserted as given, so any HTML in it is kept. A literal brace added to this
                // template would have to be doubled for string.Format.
                string mask = @"<div align=""center"">
	                    <table style=""border: 1px solid #3B5998; font-family: Arial, Helvetica, sans-serif;"" width=""750"" border=""0"" cellspacing=""0"" cellpadding=""20"" bgcolor=""#FFFFFF"" id=""table1"">
		                    <tbody><tr>
			                    <td bgcolor=""#EFF2F7"">
			                    <b>ralreRo</b></font><p>
			                    <b><font size=""5"">Nowy komunikat w systemie ralreRo: {0}</font></b>
			                    </p></td>
		                    </tr>
		                    <tr>
			                    <td>{1}<br><br>Zaloguj się do systemu ralreRo by zobaczyć komunikat.</td>
		                    </tr>
		                    <tr>
			                    <td bgcolor=""#3B5998"" style=""padding-top: 5px; padding-bottom: 5px"">
			                    <font size=""1"" color=""#FFFFFF"">Wysłano za pośrednictwem programu ralreRo.pl</font></td>
		                    </tr>
	                    </tbody></table>
                    </div>";

                string body_to_send = string.Format(mask, title, body);

                // Settings are read once for all recipients. Empty ReplyTo and SenderName values
                // are stored as null below.
                var userEmailSettings = await _userSettingsService.GetUserSettings(currentUser.Kid!.Value, currentUser.Id);

                var entities = new List<EmailTemp>();

                foreach (var item in ids)
                {
                    // New queue rows start with Status 0 and Loop 0. The address is looked up per
                    // recipient with a separate query and is null when the person has no row.
                    // Files false and an empty Path mark a message without attachments.
                    var entity = new EmailTemp
                    {
                        Body = body_to_send,
                        Subject = $"Nowy komunikat w systemie ralreRo: {title}",
                        Loop = 0,
                        Time = DateTime.Now,
                        SenderPersonId = currentUser.Lid!.Value,
                        RecipientPersonId = item,
                        Status = 0,
                        Email = _ralreRoRepository.Ludzies.Where(x => x.Id == item).Select(x => x.Email).FirstOrDefault(),
                        Files = false,
                        Path = string.Empty,
                        ReplyTo = !string.IsNullOrEmpty(userEmailSettings.UserReplyToEmail) ? userEmailSettings.UserReplyToEmail : (string?)null,
                        SenderName = !string.IsNullOrEmpty(userEmailSettings.UserEmailSenderName) ? userEmailSettings.UserEmailSenderName : (string?)null
                    };

                    entities.Add(entity);
                }

                // saveChanges: true writes all rows in one call.
                await _ralreRoRepository.EmailTemp.AddRangeAsync(entities, saveChanges: true);

                return true;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(SendEmailAnnouncement));
                throw;
            }
        }

        /// <summary>
        /// Queues an email to each id in the form's comma-separated "ids" field, with body "msg"
        /// and subject "subject" stored exactly as posted. Uploaded files are stored in a new
        /// folder under MediaPath/tempEmails, and that folder is recorded on every queued row. Ids
        /// that do not parse as integers are skipped.
        /// </summary>
        public async Task<bool> SendEmailToUsers(IFormCollection files, UserDTO currentUser)
        {
            try
            {
                var msg = files["msg"].ToString();
                var title = files["subject"].ToString();

                // Split yields strings such as "12"; each item is parsed in the loop below.
                var ids = files["ids"].ToString().Split(",").ToList();

                if (ids.Count <= 0)
                {
                    throw new NotFoundException("Brak listy wysyłki email");
                }

                string fullFilePAth = string.Empty;

                // The folder is created only when files were uploaded; otherwise fullFilePAth
                // stays empty, and that empty value ends up in Path.
                if (files.Files is not null && files.Files.Count > 0)
                {
                    // MediaPath must be configured, since Path.Combine throws on a null base path.
                    var basePath = _configuration.GetValue<string>("MediaPath");

                    var tempFolder = "tempEmails";
                    basePath = Path.Combine(basePath, tempFolder);

                    if (!Directory.Exists(basePath))
                    {
                        Directory.CreateDirectory(basePath);
                    }

                    // The folder name is the first 10 hex characters of a new GUID with hyphens
                    // removed, prefixed by the directory separator so that it can be appended to
                    // basePath by concatenation.
                    var randomName = Path.DirectorySeparatorChar + new string(Guid.NewGuid().ToString().Replace("-", "").Take(10).ToArray());
                    if (!Directory.Exists(basePath + randomName))
                    {
                        Directory.CreateDirectory(basePath + randomName);
                    }

                    fullFilePAth = basePath + randomName;
                }

                var userEmailSettings = await _userSettingsService.GetUserSettings(currentUser.Kid!.Value, currentUser.Id);

                foreach (var item in ids)
                {
                    if (int.TryParse(item, out int id))
                    {
                        // Attachments are written again for each parsed id, and FileMode.Create
                        // overwrites the previous copy, so the folder keeps one copy of each file.
                        foreach (var attach in files.Files)
                        {
                            if (attach.Length > 0)
                            {
                                // GetFileName drops any directory part from the client-supplied
                                // name.
                                var fileName = Path.GetFileName(attach.FileName);
                                var path = Path.GetFullPath(Path.Combine(fullFilePAth, fileName));

                                // The resolved path must lie directly inside the per-request
                                // folder; an empty name or a name whose full path resolves
                                // elsewhere raises ArgumentException, which is logged and
                                // rethrown. Trailing separators are trimmed because
                                // GetDirectoryName returns none, and the ordinal comparison would
                                // otherwise fail.
                                if (string.IsNullOrEmpty(fileName)
                                    || !string.Equals(Path.GetDirectoryName(path), Path.GetFullPath(fullFilePAth).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar), StringComparison.Ordinal))
                                {
                                    throw new ArgumentException("Nieprawidłowa nazwa pliku");
                                }

                                // The using declaration closes the stream at the end of each
                                // iteration.
                                using var stream = new FileStream(path, FileMode.Create);

                                await attach.CopyToAsync(stream);
                            }
                        }

                        // Files is true when at least one upload is non-empty.
                        var queuedEmail = new EmailTemp
                        {
                            Body = msg,
                            Subject = title,
                            Loop = 0,
                            Time = DateTime.Now,
                            SenderPersonId = currentUser.Lid!.Value,
                            RecipientPersonId = id,
                            Status = 0,
                            Email = _ralreRoRepository.Ludzies.Where(x => x.Id == id).Select(x => x.Email).FirstOrDefault(),
                            Files = files.Files.Any(item => item.Length > 0),
                            Path = fullFilePAth,
                            ReplyTo = !string.IsNullOrEmpty(userEmailSettings.UserReplyToEmail) ? userEmailSettings.UserReplyToEmail : (string?)null,
                            SenderName = !string.IsNullOrEmpty(userEmailSettings.UserEmailSenderName) ? userEmailSettings.UserEmailSenderName : (string?)null
                        };

                        // Rows are added one at a time, unlike the batched AddRangeAsync in
                        // SendEmailAnnouncement.
                        await _ralreRoRepository.EmailTemp.AddAsync(queuedEmail);
                    }
                }

                return true;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(SendEmailToUsers));
                throw;
            }
        }

        /// <summary>
        /// Replaces an announcement's group links. Null leaves them untouched; otherwise all
        /// existing rows are deleted and, when the new list is not empty, recreated from it, so an
        /// empty list clears every link.
        /// </summary>
        private async Task UpdateGroupsToAnnouncement(Komunikaty announcement, IEnumerable<int> groupsId)
        {
            if (groupsId == null)
            {
                return;
            }

            var announcementsGroups = await _ralreRoRepository.KomunikatyGrupies.Where(x => x.Kid == announcement.Id)
                                                                    .ToListAsync();

            // Old rows are removed before inserting, so the stored links match the new list
            // exactly instead of adding to it.
            await _ralreRoRepository.KomunikatyGrupies.DeleteRangeAsync(announcementsGroups);

            if (!groupsId.Any())
            {
                return;
            }

            await AssingGroupsToAnnouncement(announcement, groupsId);
        }

        /// <summary>
        /// Applies the same replace rule as UpdateGroupsToAnnouncement to person links.
        /// </summary>
        private async Task UpdateUsersToAnnouncement(Komunikaty announcement, IEnumerable<int> usersId)
        {
            if (usersId == null)
            {
                return;
            }

            var announcementsUsers = await _ralreRoRepository.KomunikatyLudzies.Where(x => x.Kid == announcement.Id)
                                                                    .ToListAsync();

            await _ralreRoRepository.KomunikatyLudzies.DeleteRangeAsync(announcementsUsers);

            if (!usersId.Any())
            {
                return;
            }

            await AssingUsersToAnnouncement(announcement, usersId);
        }

        #region "Business Logic"
        /// <summary>
        /// Encodes the text with the ISO-8859-8 code page and decodes the resulting bytes as UTF-8;
        /// plain ASCII text passes through unchanged.
        /// </summary>
        private string GetSMSMessage(string message)
        {
            byte[] stringAscii = Encoding.GetEncoding("ISO-8859-8").GetBytes(message);

            return Encoding.UTF8.GetString(stringAscii);
        }

        /// <summary>
        /// Computes total credits for a send as per-message credits times recipients, e.g. 3 × 4 =
        /// 12.
        /// </summary>
        private int CalculateNeedCredits(int creditsPerMessage, int messageAmount)
        {
            return creditsPerMessage * messageAmount;
        }

        /// <summary>
        /// Credit bands by character count: up to 160 costs 1, 161 to 300 costs 2, 301 to 450 costs
        /// 3, and above 450 costs 4. A 301-character message costs 3, and an empty string costs 1.
        /// </summary>
        private int CreditsByMessageLenght(string message)
        {
            if (message.Length <= 160)
            {
                return 1;
            }
            else if (message.Length > 160 && message.Length <= 300)
            {
                return 2;
            }
            else if (message.Length > 300 && message.Length <= 450)
            {
                return 3;
            }
            else
            {
                return 4;
            }
        }

        /// <summary>
        /// The balance is the sum of Kredyty over all transactions of the Rid, so negative entries
        /// reduce it; with no transactions the sum is 0.
        /// </summary>
        private async Task<int> GetClientCredits(int rid)
        {
            return await _ralreRoRepository.Transakcjes.Where(transaction => transaction.Rid == rid).AsNoTracking().SumAsync(transaction => transaction.Kredyty);
        }
        #endregion
    }
}
