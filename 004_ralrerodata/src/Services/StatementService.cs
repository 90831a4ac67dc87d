/*
 * Manages the statements attached to agenda points: it adds, edits, soft-deletes, copies and reads
 * them through the repository held by BaseService. Each add, edit and delete first loads the
 * point. It then requires an unfinished session with the caller's Kid that owns the point, and it
 * does all of this inside an async-flowing TransactionScope that commits only if scope.Complete is
 * reached. Deleting sets Status to 0 instead of removing the row, and every query filters on
 * Status, so those rows look absent. Most methods log failures under their own name and rethrow
 * them unchanged.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using ralrero.common.Exceptions;
using ralrero.common.Services.Interfaces;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;
using System.Transactions;

namespace ralrero.data.Services
{
    public class StatementService : BaseService, IStatementService
    {
        private readonly ILogger<StatementService> _logger;

        public StatementService(
            IeSesjaRepository ralreRoRepository,
            IConfiguration configuration, 
            IExecutionTimeMeasure measure, 
            ILogger<StatementService> logger) : base(ralreRoRepository, configuration, measure)
        {
            _logger = logger;
        }

        /// <summary>
        /// An Id of 0 inserts and any other Id edits. For example, Id 0 on point 3 adds a row with
        /// Pid 3, Status 1, the current time and the user's Lid. Id 7 on point 3 edits statement 7
        /// only if it is active and under point 3.
        /// </summary>
        public async Task AddOrUpdateStatement(int pointId, StatementDTO statementDTO, UserDTO userDTO)
        {
            try
            {
                // The Enabled flow option keeps the ambient transaction across the awaits below.
                // If any exception skips Complete, disposing the scope rolls back.
                using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
                {
                    var point = await _ralreRoRepository.Punkties.FirstOrDefaultAsync(point => point.Id == pointId);

                    // A missing point and a closed or foreign session both surface as
                    // NotFoundException, and only the message tells them apart.
                    if (point == null)
                    {
                        throw new NotFoundException();
                    }
                    else if(!await _ralreRoRepository.Sesjes.AnyAsync(session => session.Kid == userDTO.Kid && session.Id == point.Sid && session.Zakonczone == false ))
                    {
                        throw new NotFoundException("Cannot find session with given data!");
                    }
                    else if (statementDTO.Id == 0)
                    {
                        Wypowiedzi wypowiedzi = new Wypowiedzi
                        {
                            Czas = DateTime.Now,
                            Tresc = statementDTO.Description,
                            Pid = pointId,
                            Status = 1,
                            Autor = statementDTO.Autor,
                            Uid = userDTO.Lid
                        };

                        await _ralreRoRepository.Wypowiedzi.AddAsync(wypowiedzi);
                    }
                    else if(!await _ralreRoRepository.Wypowiedzi.AnyAsync(w => w.Pid == pointId && w.Id == statementDTO.Id && w.Status > 0))
                    {
                        throw new NotFoundException();
                    }
                    else
                    {
                        // This repeats the filter already checked by AnyAsync. SingleAsync throws
                        // if more than one active row matches.
                        var wypowiedz = await _ralreRoRepository.Wypowiedzi.SingleAsync(w => w.Pid == pointId && w.Id == statementDTO.Id && w.Status > 0);

                        wypowiedz.Tresc = statementDTO.Description;
                        wypowiedz.Autor = statementDTO.Autor;
                        // Uid is overwritten with the editor's Lid and Czas is left alone, so the
                        // time stays the creation time while Uid follows the last edit.
                        wypowiedz.Uid = userDTO.Lid;
                        
                        await _ralreRoRepository.Wypowiedzi.UpdateAsync(wypowiedz);
                    }

                    scope.Complete();
                }
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(AddOrUpdateStatement));

                throw;
            }
        }

        /// <summary>
        /// Clones the active statements of each source point onto its destination point, giving
        /// each clone the current user and time. This path has no session check, transaction or
        /// logging of its own.
        /// </summary>
        public async Task CopyStatements(
            List<AgendaCopiedItemDTO> copiedAgendasData,
            int sessionId,
            UserDTO currentUser
        )
        {
            var sourceIds = copiedAgendasData.Select(x => x.SourceAgendaId).ToList();

            // The rows are loaded with ToListAsync first, so the First lookup below runs in
            // memory. Example: a mapping of 5 to 9 turns a statement with Pid 5 into a new row
            // with Pid 9. If a source id appears twice in the mapping, its first destination wins.
            // Id 0 leaves key assignment to the insert.
            var newStatmentsItems = (await _ralreRoRepository.Wypowiedzi.Where(statement => sourceIds.Contains(statement.Pid.Value) && statement.Status > 0).ToListAsync())
                .Select(item => new Wypowiedzi()
                {
                    Autor = item.Autor,
                    Uid = currentUser.Lid.Value,
                    Czas = DateTime.Now,
                    Id = 0,
                    Pid = copiedAgendasData.First(x => x.SourceAgendaId == item.Pid).DestinationAgendaId,
                    Status = item.Status,
                    Tresc = item.Tresc
                })
                .ToList();


            // An empty mapping, or source points with no active statements, skips the insert call
            // entirely.
            if (newStatmentsItems.Any())
            {
                await _ralreRoRepository.Wypowiedzi.AddRangeAsync(newStatmentsItems, true);
            }
        }

        /// <summary>
        /// Uses the same point and session checks as AddOrUpdateStatement, then marks the statement
        /// deleted.
        /// </summary>
        public async Task DeleteStatement(int pointId, int statementId, UserDTO currentUser)
        {
            try
            {
                using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
                {
                    var point = await _ralreRoRepository.Punkties.FirstOrDefaultAsync(point => point.Id == pointId);

                    if (point == null)
                    {
                        throw new NotFoundException();
                    }                    
                    else if(!await _ralreRoRepository.Sesjes.AnyAsync(session => session.Kid == currentUser.Kid && session.Id == point.Sid && session.Zakonczone == false ))
                    {
                        throw new NotFoundException("Cannot find session with given data!");
                    }                    
                    else if(!await _ralreRoRepository.Wypowiedzi.AnyAsync(w => w.Pid == pointId && w.Id == statementId && w.Status > 0))
                    {
                        throw new NotFoundException();
                    }
                    else
                    {
                        var wypowiedz = await _ralreRoRepository.Wypowiedzi.SingleAsync(w => w.Pid == pointId && w.Id == statementId && w.Status > 0);
                        // Status 0 hides the row from every query in this class while keeping the
                        // row stored.
                        wypowiedz.Status = 0;
                        
                        await _ralreRoRepository.Wypowiedzi.UpdateAsync(wypowiedz);
                    }

                    scope.Complete();
                }
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(DeleteStatement));

                throw;
            }
        }

        /// <summary>
        /// Tolerates null by giving a DTO whose fields are all null.
        /// </summary>
        static StatementDTO ToDto(Wypowiedzi? item)
        {
            return new StatementDTO()
            {
                Description = item?.Tresc,
                Id = item?.Id,
                Date = item?.Czas,
                Autor = item?.Autor
            };
        }

        /// <summary>
        /// This filter uses Status != 0, while edit and delete use Status &gt; 0. A negative status
        /// is therefore readable here but cannot be edited or deleted.
        /// </summary>
        public async Task<StatementDTO> GetById(int StatementId)
        {
            try
            {
                if (!(await _ralreRoRepository.Wypowiedzi.AnyAsync(item => item.Id == StatementId && item.Status != 0)))
                {
                    throw new NotFoundException();
                }

                return ToDto(await _ralreRoRepository.Wypowiedzi.SingleAsync(item => item.Id == StatementId && item.Status != 0));
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(GetById));

                throw;
            }
        }

        public async Task<IEnumerable<StatementDTO>> GetByIds(IEnumerable<int> statementsIds)
        {
            try
            {
                // The query is deferred. AnyAsync runs it once to turn an empty match into
                // NotFoundException instead of returning an empty list.
                var statement = _ralreRoRepository.Wypowiedzi.Where(item => statementsIds.Contains(item.Id) && item.Status != 0);

                if (!await statement.AnyAsync())
                {
                    throw new NotFoundException();
                }

                // AsEnumerable returns a lazy sequence, so the database is queried again when the
                // caller enumerates it, outside this try block.
                return statement.Select(item => ToDto(item)).AsNoTracking().AsEnumerable();
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(GetByIds));

                throw;
            }
        }

        /// <summary>
        /// Works like GetByIds but selects the active statements of one point, throwing when that
        /// point has none.
        /// </summary>
        public async Task<IEnumerable<StatementDTO>> GetByPointId(int PointId)
        {
            try
            {
                var statement = _ralreRoRepository.Wypowiedzi.Where(item => item.Pid == PointId && item.Status != 0);

                if (!await statement.AnyAsync())
                {
                    throw new NotFoundException();
                }

                return statement.Select(item => ToDto(item)).AsNoTracking().AsEnumerable();
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(GetByPointId));

                throw;
            }
        }
    }
}
