/*
 * Attaches an uploaded audio recording to a session whose Kid matches the current user's.
 * AddSessionRecord checks that match, then either creates a record row with a generated
 * 14-character code or updates the newest existing row, and finally writes the file into a
 * per-session directory built from configuration. Work enlisted in the ambient TransactionScope is
 * committed only if Complete is reached, which happens after the file save returns without
 * throwing.
 */
using ralrero.common.Exceptions;
using ralrero.common.Helpers;
using ralrero.common.Services.Interface;
using ralrero.common.Services.Interfaces;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using Microsoft.AspNetCore.StaticFiles;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;
using System;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Transactions;

namespace ralrero.data.Services
{
    internal class SessionRecordService : BaseService, ISessionRecordService
    {
        private readonly ILogger<SessionRecordService> _logger;
        private readonly IStorageService _storageService;

        public SessionRecordService(
            IeSesjaRepository ralreRoRepository,
            IConfiguration configuration,
            IExecutionTimeMeasure measure,
            ILogger<SessionRecordService> logger,
            IStorageService storageService) : base(ralreRoRepository, configuration, measure)
        {
            _logger = logger;
            _storageService = storageService;
        }

        public async Task AddSessionRecord(int sessionId, SessionAudioRecordDTO data, UserDTO currentUser)
        {
            // Enabled makes the ambient transaction flow across the awaits below.
            using var transaction = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                // check session
                if (!(await _ralreRoRepository.Sesjes.AnyAsync(item => item.Id == sessionId && item.Kid == currentUser.Kid)))
                {
                    // A session belonging to another Kid is reported the same way as a missing
                    // one.
                    throw new NotFoundException("Cannot find session");
                }

                // check if session record exist
                var sessionRecord = _ralreRoRepository.SesjeNagrania.Where(item => item.Sid == sessionId).OrderByDescending(item => item.Czas).FirstOrDefault();
                if (sessionRecord == null)
                {
                    var code = string.Empty;
                    code = StringExtenstions.GenerateCode(14);

                    sessionRecord = await _ralreRoRepository.SesjeNagrania.AddAsync(new SesjeNagranium
                    {
                        Aktywny = true,
                        Code = code,
                        Czas = DateTime.Now,
                        Publiczne = false,
                        Sid = sessionId,
                        Start = data.StartTimestamp.DateTime,
                        Uid = currentUser.Id,
                        NazwaPliku = $"ralrero_{sessionId}_{data.StartTimestamp.ToString("yyyMMddtHHmmss")}.mp3"
                    });
                }
                else
                {
                    // The existing row keeps its Code, Aktywny and Publiczne values, so the file
                    // is written under the same Code as before.
                    sessionRecord.Start = data.StartTimestamp.DateTime;
                    sessionRecord.Czas = DateTime.Now;
                    sessionRecord.Uid = currentUser.Id;
                    sessionRecord.NazwaPliku = $"ralrero_{sessionId}_{data.StartTimestamp.ToString("yyyMMddtHHmmss")}.mp3";
                    await _ralreRoRepository.SesjeNagrania.UpdateAsync(sessionRecord);
                }

                // save record
                var baseDir = GetRecordBaseDir(sessionId);
                // A false result aborts before Complete, so the row changes are not committed.
                if (!_storageService.CreateDirectoryIfNotExist(baseDir))
                {
                    throw new Exception($"Cannot create directory {baseDir}");
                }
                // The file is named by Code, while NazwaPliku is only stored on the row.
                await _storageService.SaveFileAsync(data.Record, sessionRecord.Code, baseDir);

                transaction.Complete();
            }
            catch(Exception ex)
            {
                // NotFoundException is logged here too, and the bare throw keeps the original
                // stack trace.
                _logger.LogError(ex, $"Cannot add audtio record to session (SessionId = {sessionId}) by user (Name = {currentUser.Name})");
                throw;
            }
        }

        private string GetRecordBaseDir(int sessionId)
        {
            // Nothing is inserted between the setting and the id, so MediaRecordsPath must end
            // with a separator: "/media/" and 42 give "/media/42/".
            return $"{_configuration["MediaRecordsPath"]}{sessionId}{Path.DirectorySeparatorChar}";
        }
    }
}
