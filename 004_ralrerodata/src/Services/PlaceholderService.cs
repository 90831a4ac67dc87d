/*
 * Manages placeholder records scoped to the caller's Rid and Kid. Each record has an uploaded file
 * stored on disk under one configured base directory and exposed through a URL-style path built
 * from a second configured base. Create and update validate the request, write the row through the
 * repository inside an ambient TransactionScope, then write a file named by the generated Code and
 * extension. Deletes are soft: the row flag is set and the file is renamed rather than removed.
 * Activation links a placeholder to a running session through SesjePlaceholder rows, and lookup by
 * session code returns the placeholder of an undeleted link.
 */
using ralrero.common.Exceptions;
using ralrero.common.Helpers;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.PlaceholderDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using ralrero.common.Services.Interfaces;
using FluentValidation;
using System.Transactions;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Logging;
using Microsoft.AspNetCore.Http;
using Microsoft.Extensions.Configuration;

namespace ralrero.data.Services
{
    internal class PlaceholderService : BaseService, IPlaceholderService
    {
        private readonly ILogger<PlaceholderService> _logger;
        private readonly IValidator<PlaceholderRequestDTO> _placeholderRequestValidator;
        /// <summary>
        /// Filesystem root for stored files, read once at construction from
        /// "MediaSessionPlaceholderPath" and joined with the OS directory separator in GetFilePath.
        /// </summary>
        private readonly string _sessionPlaceholderPath;
        /// <summary>
        /// Base of the client-facing path returned in each response, joined with "/" in
        /// GetRequestFilepath regardless of OS.
        /// </summary>
        private readonly string _requestSessionPlaceholderPath;

        public PlaceholderService(IeSesjaRepository ralreRoRepository, IConfiguration configuration, IExecutionTimeMeasure measure, ILogger<PlaceholderService> logger, IValidator<PlaceholderRequestDTO> placeholderRequestValidator) : base(ralreRoRepository, configuration, measure)
        {
            _logger = logger;
            _placeholderRequestValidator = placeholderRequestValidator;
            _sessionPlaceholderPath = _configuration.GetValue<string>("MediaSessionPlaceholderPath");
            _requestSessionPlaceholderPath = _configuration.GetValue<string>("RequestSessionPlaceholderPath");
        }
        public async Task<PlaceholderResponseDTO> CreatePlaceholder(PlaceholderRequestDTO request, UserDTO currentUser)
        {
            // Async flow is enabled so repository calls made after awaits enlist in the same
            // ambient transaction. Disposing without Complete rolls back the database work, but
            // file system writes are not part of the transaction.
            using var transaction = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled);

            try
            {
                // Filling the name before ValidateAsync lets the validator see the derived value,
                // e.g. an upload "agenda.pdf" with no name gets Name "agenda".
                if (string.IsNullOrEmpty(request.Name) && request.File != null)
                    request.Name = Path.GetFileNameWithoutExtension(request.File.FileName);

                var validationResult = await _placeholderRequestValidator.ValidateAsync(request);

                // A missing file is appended to the validator's own failures, so the caller
                // receives every problem in one ValidationException.
                if (request.File is null)
                {
                    validationResult.Errors.Add(new FluentValidation.Results.ValidationFailure
                    {
                        AttemptedValue = null,
                        PropertyName = nameof(PlaceholderRequestDTO.File),
                        ErrorMessage = "Plik nie został przekazany"
                    });
                }
                // Uniqueness is checked only among undeleted rows with the same Rid and Kid, so a
                // soft-deleted placeholder's name can be reused.
                if (await _ralreRoRepository.Placeholder.AnyAsync(placeholder => placeholder.Name.Equals(request.Name) && placeholder.CouncilId == currentUser.Rid && placeholder.CadenceId == currentUser.Kid && placeholder.IsDeleted == false))
                {
                    validationResult.Errors.Add(new FluentValidation.Results.ValidationFailure
                    {
                        AttemptedValue = request.Name,
                        PropertyName = nameof(Placeholder.Name),
                        ErrorMessage = "Podana nazwa jest już zajęta"
                    });
                }
                if (validationResult.Errors.Any())
                {
                    throw new FluentValidation.ValidationException(validationResult.Errors);
                }

                // A null Kid or Rid throws ArgumentNullException here, before anything is saved;
                // the catch below logs and rethrows it, and the uncompleted scope rolls back. The
                // extension is stored without its dot, so ".pdf" becomes "pdf".
                var result = await _ralreRoRepository.Placeholder.AddAsync(new Placeholder
                {
                    IsDeleted = false,
                    CadenceId = currentUser.Kid ?? throw new ArgumentNullException("Kid"),
                    CouncilId = currentUser.Rid ?? throw new ArgumentNullException("Rid"),
                    UserId = currentUser.Id,
                    Description = request.Description,
                    Name = request.Name,
                    Code = StringExtenstions.GenerateCodeWithDash(),
                    FileMimeType = request.File.ContentType,
                    FileExtensions = Path.GetExtension(request.File.FileName).Replace(".", string.Empty), // remove dot from string
                });

                // The path comes from the saved entity's Code and extension, e.g. base "/media",
                // Rid 7 and extension "pdf" give "/media/7/{Code}.pdf".
                var filePath = GetFilePath(_sessionPlaceholderPath, result, currentUser);
                await SaveFile(request.File, filePath);

                // Completing only after SaveFile succeeds means a failed file write leaves no
                // database row behind.
                transaction.Complete();

                return ToPlaceholderResponse(result, currentUser, _requestSessionPlaceholderPath);
            }
            catch (Exception e)
            {
                // Logs and rethrows with throw; so the original stack trace reaches the caller.
                _logger.LogError(e, $"Cannot create placeholder");
                throw;
            }
        }

        public async Task DeletePlaceholder(int id, UserDTO currentUser)
        {
            using var transaction = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled);

            try
            {
                // The Any check turns a missing, foreign or already deleted row into
                // NotFoundException, instead of the InvalidOperationException SingleAsync would
                // raise.
                if (!await _ralreRoRepository.Placeholder.AnyAsync(placeholder => placeholder.Id == id && placeholder.CadenceId == currentUser.Kid && placeholder.CouncilId == currentUser.Rid && placeholder.IsDeleted == false))
                {
                    throw new NotFoundException(nameof(Placeholder));
                }

                var placeholder = await _ralreRoRepository.Placeholder.SingleAsync(placeholder => placeholder.Id == id && placeholder.CadenceId == currentUser.Kid && placeholder.CouncilId == currentUser.Rid && placeholder.IsDeleted == false);

                placeholder.IsDeleted = true; // should not be physically removed due to existing child sessions

                await _ralreRoRepository.Placeholder.UpdateAsync(placeholder); // save in database
                // File removal failures, including FileNotFoundException from RemoveFile, are
                // logged and swallowed, so the soft delete still commits.
                try
                {
                    RemoveFile(GetFilePath(_sessionPlaceholderPath, placeholder, currentUser)); // remove file
                }
                catch (Exception e)
                {
                    _logger.LogError(e, $"Cannot mark file as deleted ({nameof(id)}={id})");
                }

                transaction.Complete();
            }
            catch (Exception e)
            {
                _logger.LogError(e, $"Cannot delete placeholder ({nameof(id)}={id})");
                throw;
            }
        }

        /// <summary>
        /// Returns an unexecuted query filtered by Kid, Rid and not-deleted; rows are read and
        /// mapped through ToPlaceholderResponse only when the caller enumerates the result.
        /// </summary>
        public IEnumerable<PlaceholderResponseDTO> GetAll(UserDTO currentUser)
        {
            try
            {
                return _ralreRoRepository.Placeholder
                    .Where(placeholder => placeholder.CadenceId == currentUser.Kid &&
                        placeholder.CouncilId == currentUser.Rid &&
                        placeholder.IsDeleted == false)
                    .Select(placeholder => ToPlaceholderResponse(placeholder, currentUser, _requestSessionPlaceholderPath));
            }
            catch (Exception e)
            {
                _logger.LogError(e, $"{nameof(PlaceholderService)}->{nameof(GetAll)}()");
                throw;
            }
        }


        public async Task<PlaceholderResponseDTO> GetById(int id, UserDTO currentUser)
        {
            try
            {
                if (!await _ralreRoRepository.Placeholder.AnyAsync(placeholder => placeholder.Id == id && placeholder.CadenceId == currentUser.Kid && placeholder.CouncilId == currentUser.Rid && placeholder.IsDeleted == false))
                {
                    throw new NotFoundException(nameof(Placeholder));
                }

                return ToPlaceholderResponse(await _ralreRoRepository.Placeholder.SingleAsync(placeholder => placeholder.Id == id && placeholder.CadenceId == currentUser.Kid && placeholder.CouncilId == currentUser.Rid && placeholder.IsDeleted == false), currentUser, _requestSessionPlaceholderPath);
            }
            catch (Exception e)
            {
                _logger.LogError(e, $"Cannot get placeholder by id ({nameof(id)}={id})");
                throw;
            }
        }

        /// <summary>
        /// Builds a UserDTO from plain ids so callers without a user object can reuse the scoped
        /// lookup; only Kid and Rid affect which row is found.
        /// </summary>
        public async Task<PlaceholderResponseDTO> GetById(int id, int userId, int councilId, int cadenceId)
        {
            return await GetById(id, new UserDTO
            {
                Id = userId,
                Kid = cadenceId,
                Rid = councilId,
            });
        }

        public async Task<PlaceholderResponseDTO> UpdatePlaceholder(PlaceholderRequestDTO request, UserDTO currentUser)
        {
            using var transaction = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled);

            try
            {
                var validationResult = await _placeholderRequestValidator.ValidateAsync(request);

                // A missing Id is reported alongside the validator's failures rather than on its
                // own.
                if (request.Id is null)
                {
                    validationResult.Errors.Add(new FluentValidation.Results.ValidationFailure()
                    {
                        AttemptedValue = request.Id,
                        PropertyName = nameof(request.Id),
                        ErrorMessage = "Nie przekazano identyfikatora zasobu"
                    });
                }

                // Same name defaulting as in CreatePlaceholder, but here it runs after
                // ValidateAsync has already checked the request.
                if (string.IsNullOrEmpty(request.Name) && request.File != null)
                    request.Name = Path.GetFileNameWithoutExtension(request.File.FileName);

                if (validationResult.Errors.Any())
                {
                    throw new FluentValidation.ValidationException(validationResult.Errors);
                }

                // request.Id.Value cannot be null here, since a null Id added a failure and threw
                // above.
                if (!await _ralreRoRepository.Placeholder.AnyAsync(placeholder => placeholder.Id == request.Id.Value && placeholder.CadenceId == currentUser.Kid && placeholder.CouncilId == currentUser.Rid && placeholder.IsDeleted == false))
                {
                    throw new NotFoundException(nameof(Placeholder));
                }

                var placeholder = await _ralreRoRepository.Placeholder.SingleAsync(placeholder => placeholder.Id == request.Id.Value && placeholder.CadenceId == currentUser.Kid && placeholder.CouncilId == currentUser.Rid && placeholder.IsDeleted == false);

                // If there is neither a name nor a file, Name is still null and this throws
                // ValidationException.
                placeholder.Name = request.Name ?? throw new FluentValidation.ValidationException("Missing placeholder name");
                placeholder.Description = request.Description;
                placeholder.UserId = currentUser.Id;
                // A new file gets a fresh Code, so it is written to a new path and the previous
                // file is left on disk untouched. Without a file, Code and extension stay as
                // stored, so the returned Path still points to the old file.
                if (request.File is not null)
                {
                    placeholder.Code = StringExtenstions.GenerateCodeWithDash();
                    placeholder.FileMimeType = request.File.ContentType;
                    placeholder.FileExtensions = Path.GetExtension(request.File.FileName).Replace(".", string.Empty);
                }
                // The entity is reassigned from UpdateAsync so the file path and response use the
                // values as saved.
                placeholder = await _ralreRoRepository.Placeholder.UpdateAsync(placeholder);

                if (request.File is not null)
                {
                    var newFileName = GetFilePath(_sessionPlaceholderPath, placeholder, currentUser);

                    await SaveFile(request.File, newFileName);
                }

                transaction.Complete();

                return ToPlaceholderResponse(placeholder, currentUser, _requestSessionPlaceholderPath);
            }
            catch (Exception e)
            {
                _logger.LogError(e, $"Cannot update placeholder ({nameof(request.Id)} = {request.Id})");
                throw;
            }
        }

        /// <summary>
        /// Adds a trailing separator when missing, then lays files out as base/Rid/Code.extension,
        /// e.g. "C:\media" with Rid 7 gives "C:\media\7\{Code}.pdf".
        /// </summary>
        private static string GetFilePath(string basePath, Placeholder placeholder, UserDTO currentUser)
        {
            basePath = basePath.EndsWith(Path.DirectorySeparatorChar) ? basePath : $"{basePath}{Path.DirectorySeparatorChar}";

            return $"{basePath}{currentUser.Rid}{Path.DirectorySeparatorChar}{placeholder.Code}.{placeholder.FileExtensions}";
        }

        /// <summary>
        /// Mirrors GetFilePath's layout with "/" separators, e.g. "/files" and Rid 7 give
        /// "/files/7/{Code}.pdf".
        /// </summary>
        private static string GetRequestFilepath(string baseRequestPath, Placeholder placeholder, UserDTO currentUser)
        {
            baseRequestPath = baseRequestPath.EndsWith("/") ? baseRequestPath : baseRequestPath + "/";

            return $"{baseRequestPath}{currentUser.Rid}/{placeholder.Code}.{placeholder.FileExtensions}";
        }

        /// <summary>
        /// Renames the file with a ".removed" suffix instead of deleting it. File.Move throws
        /// IOException if a file with that name already exists.
        /// </summary>
        private static void RemoveFile(string filePath)
        {
            if (!File.Exists(filePath))
                throw new FileNotFoundException(filePath);

            File.Move(filePath, filePath + ".removed");
        }

        /// <summary>
        /// The Rid subdirectory is created on first use. FileMode.Create overwrites any existing
        /// file at the same path.
        /// </summary>
        private static async Task SaveFile(IFormFile file, string newFileName)
        {
            var destinationFolder = Path.GetDirectoryName(newFileName);
            if (!Directory.Exists(destinationFolder))
            {
                Directory.CreateDirectory(destinationFolder);
            }

            using (FileStream fs = new FileStream(newFileName, FileMode.Create))
            {
                await file.CopyToAsync(fs);
            }
        }

        /// <summary>
        /// Only Rid is read from currentUser, to build Path, so callers may pass a UserDTO carrying
        /// just that value.
        /// </summary>
        private static PlaceholderResponseDTO ToPlaceholderResponse(Placeholder placeholder, UserDTO currentUser, string requestBasePath)
        {
            return new PlaceholderResponseDTO 
            {
                Id = placeholder.Id,
                CreatedDate = placeholder.CreatedDate,
                Description = placeholder.Description,
                Name = placeholder.Name,
                Code = placeholder.Code,
                Extensions = placeholder.FileExtensions,
                Path = GetRequestFilepath(requestBasePath, placeholder, currentUser),
                UpdatedDate = placeholder.UpdatedDate,
            };
        }

        /// <summary>
        /// Three checks run before any change: the placeholder is undeleted in this council and
        /// cadence; the session matches the cadence with Szablon false, Zakonczone false and
        /// Aktywny true; and an AktywneSesje row ties that session to the council and cadence. Each
        /// check throws NotFoundException naming what was missing.
        /// </summary>
        public async Task ActivatePlaceholder(int id, int sessionId, int userId, int councilId, int cadenceId)
        {
            using var transaction = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                if (!await _ralreRoRepository.Placeholder.AnyAsync(placeholder => placeholder.Id == id && placeholder.CouncilId == councilId && placeholder.CadenceId == cadenceId && placeholder.IsDeleted == false))
                {
                    throw new NotFoundException(nameof(Placeholder));
                }
                if (!await _ralreRoRepository.Sesjes.AnyAsync(session => session.Id == sessionId && session.Kid == cadenceId && session.Szablon == false && session.Zakonczone == false && session.Aktywny == true))
                {
                    throw new NotFoundException(nameof(_ralreRoRepository.Sesjes));
                }
                if (!await _ralreRoRepository.AktywneSesje.AnyAsync(activeSession => activeSession.CadenceId == cadenceId && activeSession.CouncilId == councilId && activeSession.SessionId == sessionId))
                {
                    throw new NotFoundException(nameof(AktywneSesje));
                }

                // Every current link for the session, council and cadence is soft-deleted before
                // the new one is added, so afterwards only the new link is undeleted there.
                // Activating the same placeholder again still adds a fresh row.
                var activePlaceholders = await _ralreRoRepository.SesjePlaceholder.Where(item => item.CadenceId == cadenceId && item.CouncilId == councilId && item.SessionId == sessionId && item.IsDeleted == false).ToListAsync();

                activePlaceholders.ForEach(item =>
                {
                    item.IsDeleted = true;
                });

                await _ralreRoRepository.SesjePlaceholder.UpdateRangeAsync(activePlaceholders);

                await _ralreRoRepository.SesjePlaceholder.AddAsync(new SesjePlaceholder
                {
                    CouncilId = councilId,
                    CadenceId = cadenceId,
                    SessionId = sessionId,
                    PlaceholderId = id,
                    IsDeleted = false,
                    UserId = userId
                });

                transaction.Complete();
            }
            catch (Exception e)
            {
                _logger.LogError(e, $"ActivatePlaceholder({nameof(id)} = {id}, {nameof(sessionId)} = {sessionId}, {nameof(userId)} = {userId}, {nameof(councilId)} = {councilId}, {nameof(cadenceId)} = {cadenceId})");
                throw;
            }
        }

        /// <summary>
        /// Runs without existence checks; if no links are undeleted the list is empty and the
        /// update changes nothing. userId appears only in the log message.
        /// </summary>
        public async Task DeActivatePlaceholder(int sessionId, int userId, int councilId, int cadenceId)
        {
            using var transaction = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled);
            try
            {

                var activePlaceholders = await _ralreRoRepository.SesjePlaceholder.Where(item => item.CadenceId == cadenceId && item.CouncilId == councilId && item.SessionId == sessionId && item.IsDeleted == false).ToListAsync();

                activePlaceholders.ForEach(item =>
                {
                    item.IsDeleted = true;
                });

                await _ralreRoRepository.SesjePlaceholder.UpdateRangeAsync(activePlaceholders);

                transaction.Complete();
            }
            catch (Exception e)
            {
                _logger.LogError(e, $"DeActivatePlaceholder({nameof(sessionId)} = {sessionId}, {nameof(userId)} = {userId}, {nameof(councilId)} = {councilId}, {nameof(cadenceId)} = {cadenceId})");
                throw;
            }
        }

        /// <summary>
        /// Runs without a transaction or council/cadence scope and matches the session by Kod
        /// alone. Both the link and its placeholder must be undeleted, and FirstOrDefaultAsync has
        /// no ordering, so this query does not fix which row is returned when several match.
        /// </summary>
        public async Task<PlaceholderResponseDTO?> GetActivePlaceholderBySessionCode(string sessionCode)
        {
            var result = await _ralreRoRepository.SesjePlaceholder
                .Include(item => item.Session)
                .Include(item => item.Placeholder)
                .Where(item => item.Session.Kod.Equals(sessionCode) && item.Session.Szablon == false && item.Session.Aktywny == true)
                .Where(item => item.Placeholder.IsDeleted == false)
                .Where(item => item.IsDeleted == false)
                .FirstOrDefaultAsync();

            if(result == null)
            {
                return null;
            }

            // The UserDTO carries only Rid because the response path needs nothing else from the
            // user.
            return ToPlaceholderResponse(result.Placeholder, new UserDTO { Rid = result.CouncilId }, _requestSessionPlaceholderPath);
        }
    }
}
