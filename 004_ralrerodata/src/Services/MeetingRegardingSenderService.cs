/*
 * Queues an email from the current user to recipients, optionally with attachments. The attachment
 * size is checked first. Recipients are then gathered from stored people and free-form addresses.
 * Attachments are written to a fresh folder on disk, and one EmailTemp row per recipient is added
 * inside a TransactionScope. On any failure the folder is removed, the error is logged and the
 * exception is rethrown.
 */
using ralrero.common.Services.Interfaces;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using Microsoft.AspNetCore.Http;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;
using MWC.ReCaptcha.Client.Models;
using Newtonsoft.Json.Linq;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Transactions;

namespace ralrero.data.Services
{
    internal class MeetingRegardingSenderService : BaseService, IMeetingRegardingSenderService
    {
        private readonly IUserSettingsService _userSettingsService;
        private readonly ILogger<MeetingRegardingSenderService> _logger;
        /// <summary>
        /// 31457280 is 30 × 1024 × 1024, compared against the summed IFormFile lengths in bytes.
        /// </summary>
        private const int MAX_ATTACHMENTS_SIZE = 31457280;
        private const string TEMPORARY_ATTACHEMNT_MAIL_DIRECTORY = "tempEmails";

        public MeetingRegardingSenderService(IeSesjaRepository ralreRoRepository, IConfiguration configuration, IExecutionTimeMeasure measure, IUserSettingsService userSettingsService, ILogger<MeetingRegardingSenderService> logger) : base(ralreRoRepository, configuration, measure)
        {
            _userSettingsService = userSettingsService;
            _logger = logger;
        }

        public async Task SendMeetingRegarding(SendMeetingRegardingDTO data, UserDTO currentUser)
        {
            using (TransactionScope transaction = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                string filePath = string.Empty;
                try
                {
                    // When Attachments is null the lifted comparison yields false, so no size
                    // check applies.
                    if (data.Attachments?.Files.Sum(file => file.Length) > MAX_ATTACHMENTS_SIZE)
                        throw new InvalidDataException("Wielkość plików przekracza max rozmiar!");
                    List<Ludzie> usersToSend = new();
                    if (data.SelectedUsers != null && data.SelectedUsers.Count() > 0)
                    {
                        // A null Kid throws inside the try, so it is logged and rethrown like any
                        // other failure. DistinctBy keeps one entry per person id.
                        var selectedUsers = await _ralreRoRepository.Ludzies.GetByIdsAndContactType(data.SelectedUsers, 2, currentUser.Kid ?? throw new ArgumentNullException("Kid")).ToListAsync();
                        usersToSend.AddRange(selectedUsers.DistinctBy(item => item.Id));
                    }

                    if (data.CustomUser != null && data.CustomUser.Count() > 0)
                    {
                        // Typed addresses get Id 0 and are not deduplicated against each other or
                        // against stored people.
                        usersToSend.AddRange(data.CustomUser.Select(item => new Ludzie() { Id = 0, Email = item }));
                    }

                    if (usersToSend.Count == 0)
                        throw new InvalidDataException("Brak odbiorców wiadomości");

                    if (data.Attachments != null && data.Attachments.Files.Count > 0)
                    {
                        // The files are written before any rows are added, so their folder path
                        // can go into each row. The path has a trailing separator.
                        string fullPath = await SaveAttachemnts(data.Attachments);
                        string path = fullPath;
                        filePath = path;
                    }

                    var userEmailSettings = await _userSettingsService.GetUserSettings(currentUser.Kid!.Value, currentUser.Id);

                    // Select is lazy, and the rows are only built when AddRangeAsync enumerates
                    // them. Empty reply-to or sender-name settings are stored as null rather than
                    // as empty strings.
                    var sendModels = usersToSend.Select(item => new EmailTemp()
                    {
                        Body = data.Email,
                        Email = item.Email,
                        RecipientPersonId = item.Id,
                        Loop = 0,
                        Path = filePath,
                        Status = 0,
                        Subject = data.Subject,
                        SenderPersonId = currentUser.Lid!.Value,
                        Files = !string.IsNullOrEmpty(filePath),
                        Time = DateTime.Now,
                        ReplyTo = !string.IsNullOrEmpty(userEmailSettings.UserReplyToEmail) ? userEmailSettings.UserReplyToEmail : null,
                        SenderName = !string.IsNullOrEmpty(userEmailSettings.UserEmailSenderName) ? userEmailSettings.UserEmailSenderName : null
                    });
                    await _ralreRoRepository.EmailTemp.AddRangeAsync(sendModels, true);
                    // Complete is reached only after the rows are added. On an exception the scope
                    // is disposed without it, so work enlisted in the scope is rolled back.
                    transaction.Complete();
                }
                catch (Exception ex)
                {
                    // The file system is outside the transaction, so the attachment folder and its
                    // contents are deleted explicitly.
                    if (!string.IsNullOrEmpty(filePath))
                        Directory.Delete(filePath, true);
                    _logger.LogError(ex, "Cannot sent SendMeetingRegarding");
                    throw;
                }
            }
        }

        public async Task<string> SaveAttachemnts(IFormCollection files)
        {
            string uuid = Guid.NewGuid().ToString();

            // A trailing separator is added if missing, so "media" yields
            // "media/tempEmails/<guid>/" on a system that uses '/' as its separator.
            string rootMaildir = _configuration.GetValue<string>("MediaPath").EndsWith(Path.DirectorySeparatorChar)
                ? _configuration.GetValue<string>("MediaPath")
                : $"{_configuration.GetValue<string>("MediaPath")}{Path.DirectorySeparatorChar}";

            string fullPath = $"{rootMaildir}{TEMPORARY_ATTACHEMNT_MAIL_DIRECTORY}{Path.DirectorySeparatorChar}{uuid}{Path.DirectorySeparatorChar}";
            Directory.CreateDirectory(fullPath);

            foreach (var file in files.Files)
            {
                // GetFileName drops any directory part of the client-supplied name.
                // FileMode.Create overwrites existing files, so two uploads with the same name
                // leave only the later one.
                var filePath = Path.Combine(fullPath, Path.GetFileName(file.FileName));
                // The stream is disposed at the end of each iteration, which closes each file
                // before the next one is written.
                await using var stream = new FileStream(filePath, FileMode.Create);
                await file.CopyToAsync(stream);
            }

            return fullPath;
        }
    }
}
