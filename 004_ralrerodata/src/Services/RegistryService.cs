/*
 * Manages which agenda-point attachments appear in the resolutions register and the register data
 * kept for them. An entry is assembled per attachment id (Zid) from three rows: the attachment
 * with its Rejestr flag, an optional Uchwaly row holding the resolution number, and an optional
 * Rejestry row with the register details. SaveRegistry and UpdateRegistry write these rows.
 * GetRegistryById, GetRegistriesForSession and SearchRegistries read them and shape the output
 * through ToRegisterDTO, where a Rejestry number wins over the Uchwaly number. The session list
 * and the search both start from LudzieTypies.GetAllRegistry for the user's cadence.
 */
using ralrero.common.Exceptions;
using ralrero.common.Services.Interfaces;
using ralrero.data.DTOs.CommonDTO;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.RegisterDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;
using System.Transactions;

namespace ralrero.data.Services
{
    /// <summary>
    /// Register of resolutions. An attachment of an agenda point enters the register with its
    /// Rejestr flag; a passed resolution has an Uchwaly row with its number, and the register
    /// details of an attachment (legal basis, validity, ...) are kept in Rejestry.
    /// </summary>
    public class RegistryService : BaseService, IRegistryService
    {
        private readonly ILogger<RegistryService> _logger;

        public RegistryService(
            IeSesjaRepository ralreRoRepository,
            IConfiguration configuration,
            IExecutionTimeMeasure measure,
            ILogger<RegistryService> logger) : base(ralreRoRepository, configuration, measure)
        {
            _logger = logger;
        }

        public async Task<IEnumerable<SimpleSessionListDTO>> GetSessionForRegister(UserDTO currentUser)
        {
            // One row comes back per registry entry, so the same session repeats. DistinctBy runs
            // in memory after ToListAsync, and the sessions are then sorted newest first by Czas.
            // The cast throws when the user has no cadence.
            return (await _ralreRoRepository.LudzieTypies.GetAllRegistry((int)currentUser.Kid!)
                    .Select(item => item.Session)
                    .ToListAsync())
                .DistinctBy(session => session.Id)
                .OrderByDescending(session => session.Czas)
                .Select(session => new SimpleSessionListDTO { Id = session.Id, Name = SessionName(session) })
                .ToList();
        }

        /// <summary>
        /// When no Uchwaly row exists for the attachment, the result has Id 0, IsPass false and
        /// Number null. The attachment must belong to the point, but no session or cadence check is
        /// made here.
        /// </summary>
        public async Task<addAttachementToRegisterDTO> GetRegistryByIdAndAttachment(int attachmentId, int pointId)
        {
            var attachment = await GetAttachment(attachmentId, pointId);
            var resolution = await _ralreRoRepository.Uchwalies.FirstOrDefaultAsync(item => item.Zid == attachmentId);

            return new addAttachementToRegisterDTO
            {
                Id = resolution?.Id ?? 0,
                Name = attachment.Nazwa,
                IsPass = resolution != null,
                Number = resolution?.Numer,
                AttId = attachment.Id
            };
        }

        /// <summary>
        /// Puts the attachment into the register. With IsPass it becomes a passed resolution with
        /// the given number; without it, a resolution row is removed.
        /// </summary>
        public async Task SaveRegistry(int attachmentId, int pointId, int sessionId, addAttachementToRegisterDTO request, UserDTO currentUser)
        {
            // A using declaration: the scope stays open to the end of the method, and Complete
            // decides whether the writes commit.
            using var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                // The session must be in the user's cadence, and the point must be in that session
                // with Pid other than 1. Both failures give the same message.
                if (!await _ralreRoRepository.Sesjes.AnyAsync(session => session.Id == sessionId && session.Kid == currentUser.Kid)
                    || !await _ralreRoRepository.Punkties.AnyAsync(point => point.Id == pointId && point.Sid == sessionId && point.Pid != 1))
                {
                    throw new NotFoundException("Cannot find session with given data!");
                }

                // In this class GetAttachment takes (attachmentId, pointId), the reverse of the
                // helper with the same name in RepositoryService.
                var attachment = await GetAttachment(attachmentId, pointId);
                // Rejestr is set even when IsPass is false, so a resolution that did not pass
                // stays in the register. The name is replaced only when the request brings a
                // non-blank one.
                attachment.Rejestr = true;
                if (!string.IsNullOrWhiteSpace(request.Name))
                {
                    attachment.Nazwa = request.Name;
                }
                await _ralreRoRepository.PunktyZalacznikis.UpdateAsync(attachment);

                var resolution = await _ralreRoRepository.Uchwalies.FirstOrDefaultAsync(item => item.Zid == attachmentId);
                // With IsPass and no row, a row is inserted with Number, or 0 when Number is null.
                // With IsPass and a row, a null Number keeps the old value: stored 12 with null
                // stays 12, while 15 replaces it. Without IsPass, an existing row is deleted.
                if (request.IsPass)
                {
                    if (resolution == null)
                    {
                        await _ralreRoRepository.Uchwalies.AddAsync(new Uchwaly { Zid = attachmentId, Numer = request.Number ?? 0 });
                    }
                    else
                    {
                        resolution.Numer = request.Number ?? resolution.Numer;
                        await _ralreRoRepository.Uchwalies.UpdateAsync(resolution);
                    }
                }
                else if (resolution != null)
                {
                    await _ralreRoRepository.Uchwalies.DeleteAsync(resolution);
                }

                // Commits the attachment update and the resolution change together.
                scope.Complete();
            }
            catch (Exception ex)
            {
                // Complete was not reached, so both writes roll back; the exception is logged and
                // rethrown.
                _logger.LogError(ex, nameof(SaveRegistry));
                scope.Dispose();
                throw;
            }
        }

        public async Task<AttaRegisterDTO> GetRegistryById(int attachmentId)
        {
            // Only attachments flagged for the register are found. There is no point, session or
            // cadence check, and all three reads are AsNoTracking because nothing is written.
            var attachment = await _ralreRoRepository.PunktyZalacznikis.Where(item => item.Id == attachmentId && item.Rejestr == true).AsNoTracking().FirstOrDefaultAsync();
            if (attachment == null)
            {
                throw new NotFoundException("Cannot find registry with given data");
            }

            var registry = await _ralreRoRepository.Rejestries.Where(item => item.Zid == attachmentId).AsNoTracking().FirstOrDefaultAsync();
            var resolution = await _ralreRoRepository.Uchwalies.Where(item => item.Zid == attachmentId).AsNoTracking().FirstOrDefaultAsync();
            return ToRegisterDTO(attachment, registry, resolution);
        }

        public async Task UpdateRegistry(int attachmentId, int pid, AttaRegisterDTO request)
        {
            // The attachment must be on point pid and already be in the register. Unlike
            // SaveRegistry, no transaction is used.
            var attachment = await GetAttachment(attachmentId, pid);
            if (attachment.Rejestr != true)
            {
                throw new NotFoundException("Cannot find registry with given data");
            }

            // A missing Rejestry row is created in memory with its Zid. Every field below is then
            // overwritten from the request, so null values in the request clear stored ones.
            var registry = await _ralreRoRepository.Rejestries.FirstOrDefaultAsync(item => item.Zid == attachmentId) ?? new Rejestry { Zid = attachmentId };
            registry.Czas = request.RegisterTime;
            registry.Numer = request.Number;
            registry.PodstawaPrawna = request.LegalBasis;
            registry.Od = request.From;
            registry.Do = request.To;
            registry.Opis = request.Desc;
            registry.Obowiazuje = request.Valid;
            registry.Ogloszona = request.Announced;
            registry.Nazwa = request.RegisterName;

            // A new entity still has the default Id 0, which chooses insert over update.
            if (registry.Id == 0)
            {
                await _ralreRoRepository.Rejestries.AddAsync(registry);
            }
            else
            {
                await _ralreRoRepository.Rejestries.UpdateAsync(registry);
            }
        }

        public async Task<IEnumerable<RegisterItemDTO>> GetRegistriesForSession(int sessionId)
        {
            // There is no cadence check here; only the session's existence is verified.
            var session = await _ralreRoRepository.Sesjes.Where(item => item.Id == sessionId).AsNoTracking().FirstOrDefaultAsync();
            if (session == null)
            {
                throw new NotFoundException("Cannot find session with given data!");
            }

            // The inner join keeps only points that have at least one registered attachment, so
            // points without one drop out. Points with Pid 1 are excluded.
            var rows = await (from point in _ralreRoRepository.Punkties.Where(point => point.Sid == sessionId && point.Pid != 1)
                              join attachment in _ralreRoRepository.PunktyZalacznikis.Where(item => item.Rejestr == true) on point.Id equals attachment.Pid
                              select new { point, attachment })
                              .AsNoTracking()
                              .ToListAsync();

            // Every row carries the same session object, since all points come from this one
            // session.
            return await ToRegisterItems(rows.Select(row => (session, row.point, row.attachment)).ToList());
        }

        public async Task<RegisterSearchResultDTO> SearchRegistries(PaginatedDataRequestDTO<RegisterSearchDTO> criteria, UserDTO currentUser)
        {
            // Filters are added to the query before it runs, so they are applied in the database;
            // the Kid cast throws when the user has no cadence.
            var query = _ralreRoRepository.LudzieTypies.GetAllRegistry((int)currentUser.Kid!);
            var filter = criteria.Data ?? new RegisterSearchDTO();

            if (filter.Group.HasValue)
            {
                query = query.Where(item => item.UserType.Id == filter.Group.Value);
            }
            if (filter.Session.HasValue)
            {
                query = query.Where(item => item.Session.Id == filter.Session.Value);
            }
            // DateFrom and DateTo are both inclusive bounds on the session time.
            if (filter.DateFrom.HasValue)
            {
                query = query.Where(item => item.Session.Czas >= filter.DateFrom.Value);
            }
            if (filter.DateTo.HasValue)
            {
                query = query.Where(item => item.Session.Czas <= filter.DateTo.Value);
            }

            // The same attachment can come back once per row, so DistinctBy keeps its first row,
            // and that row decides its point and session.
            var found = (await query.ToListAsync()).DistinctBy(item => item.Attachemnt.Id).ToList();

            if (!string.IsNullOrWhiteSpace(filter.SearchText))
            {
                // Split() with no arguments splits on whitespace; the empty pieces left by
                // repeated spaces are removed. For example, "road  repair" gives ["road",
                // "repair"], and an item matches when its point topic or its attachment name
                // contains either word, ignoring case.
                var words = filter.SearchText.Split().Select(item => item.ToLowerInvariant().Trim()).Where(item => item.Length > 0).ToList();
                found = found.Where(item => words.Any(word =>
                        (item.Point.Temat ?? string.Empty).ToLowerInvariant().Contains(word)
                        || (item.Attachemnt.Nazwa ?? string.Empty).ToLowerInvariant().Contains(word)))
                    .ToList();
            }

            // Items are grouped per point, so TotalItems counts points rather than attachments: 5
            // matching attachments on 2 points give 2.
            var items = await ToRegisterItems(found.Select(item => (item.Session, item.Point, item.Attachemnt)).ToList());
            // AvailableSessions is taken from all matches before paging, so it lists sessions from
            // every page.
            var result = new RegisterSearchResultDTO
            {
                AvailableSessions = items.Where(item => item.Session != null).Select(item => item.Session!).DistinctBy(session => session.id).ToHashSet()
            };
            result.Paginated.TotalItems = items.Count;
            result.Paginated.ItemsPerPage = criteria.Paginated.ItemsPerPage;
            result.Paginated.CurrentPage = criteria.Paginated.Page;
            // Paging is applied after the total is taken, to the grouped point items.
            result.Items = items.Paginate(criteria.Paginated.Page, criteria.Paginated.ItemsPerPage).ToList();
            return result;
        }

        /// <summary>
        /// One item per point, with its registered attachments.
        /// </summary>
        private async Task<List<RegisterItemDTO>> ToRegisterItems(List<(Sesje session, Punkty point, PunktyZalaczniki attachment)> rows)
        {
            // Rejestry and Uchwaly rows for all attachments are loaded in two queries and matched
            // in memory, instead of two queries per attachment. Empty input gives empty lists and
            // an empty result.
            var attachmentIds = rows.Select(row => row.attachment.Id).ToList();
            var registries = await _ralreRoRepository.Rejestries.Where(item => attachmentIds.Contains(item.Zid)).AsNoTracking().ToListAsync();
            var resolutions = await _ralreRoRepository.Uchwalies.Where(item => attachmentIds.Contains(item.Zid)).AsNoTracking().ToListAsync();

            // The point name and session come from the first row of each group; rows in one group
            // share a point, so they share its session.
            return rows
                .GroupBy(row => row.point.Id)
                .Select(group => new RegisterItemDTO
                {
                    PointId = group.Key,
                    PointName = group.First().point.Temat ?? string.Empty,
                    Session = ToSessionDTO(group.First().session),
                    Attachments = group
                        .Select(row => ToRegisterDTO(row.attachment,
                            registries.FirstOrDefault(item => item.Zid == row.attachment.Id),
                            resolutions.FirstOrDefault(item => item.Zid == row.attachment.Id)))
                        .OrderBy(item => item.order)
                        .ToList()
                })
                .ToList();
        }

        /// <summary>
        /// Number prefers the Rejestry number and falls back to the Uchwaly number: registry null
        /// and resolution 7 give 7. Flags become 1 or 0, and LegalBasis and Desc become empty
        /// rather than null.
        /// </summary>
        private static AttaRegisterDTO ToRegisterDTO(PunktyZalaczniki attachment, Rejestry? registry, Uchwaly? resolution)
        {
            return new AttaRegisterDTO
            {
                id = attachment.Id,
                name = attachment.Nazwa,
                agenda_item_id = attachment.Pid,
                type_id = attachment.Typ,
                user_id = attachment.Uid,
                Public = (short?)(attachment.Publiczny == true ? 1 : 0),
                show_in_register = (short?)(attachment.Rejestr == true ? 1 : 0),
                description = attachment.Tresc,
                order = attachment.Kolejnosc,
                dateTime = attachment.Czas,
                visible_for_users = attachment.WidocznyDlaRadnych,
                RegisterTime = registry?.Czas,
                Number = registry?.Numer ?? resolution?.Numer,
                LegalBasis = registry?.PodstawaPrawna ?? string.Empty,
                From = registry?.Od,
                To = registry?.Do,
                Desc = registry?.Opis ?? string.Empty,
                Valid = registry?.Obowiazuje,
                Announced = registry?.Ogloszona,
                RegisterName = registry?.Nazwa
            };
        }

        private static DTOs.GlobalDTO.SessionDTO ToSessionDTO(Sesje session)
        {
            return new DTOs.GlobalDTO.SessionDTO
            {
                id = session.Id,
                name = SessionName(session),
                number = session.Numer,
                meeting_date = session.Czas,
                meeting_place = session.Miejsce,
                signature = session.Sygnatura,
                is_end = session.Zakonczone
            };
        }

        private static string SessionName(Sesje session)
        {
            // A set NazwaPos is used as the name; otherwise the number is used, so Numer 12 gives
            // "12", and with both missing the result is an empty string.
            return string.IsNullOrEmpty(session.NazwaPos) ? session.Numer?.ToString() ?? string.Empty : session.NazwaPos;
        }

        private async Task<PunktyZalaczniki> GetAttachment(int attachmentId, int pointId)
        {
            var attachment = await _ralreRoRepository.PunktyZalacznikis.FirstOrDefaultAsync(item => item.Id == attachmentId && item.Pid == pointId);
            // The attachment must sit on the given point; otherwise NotFoundException is thrown.
            return attachment ?? throw new NotFoundException("Cannot find attachment with given data");
        }
    }
}
