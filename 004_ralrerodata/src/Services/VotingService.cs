/*
 * Reads votings from the repository into VotingInteractiveDTO objects and drives a voting through
 * start, cancel and save, each inside its own TransactionScope. StartVote, CancelVote and SaveVote
 * each check that the session is open and the voting belongs to the point, change state (by stored
 * procedure or by updating the Glosowania row), then reload the voting through
 * GetVotingDataForInteractive or GetBasicVotingDataForResults before completing the scope. Mode
 * lookups go through GetVotingMode or the preloaded list from GetVotingsAllModes. Users are parsed
 * with their answers only when the voting's Status is VoteResults.
 */
using ralrero.common;
using ralrero.common.Exceptions;
using ralrero.common.Helpers;
using ralrero.data.DTOs.VotingDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Logging;
using System.Collections;
using System.Transactions;

namespace ralrero.data.Services
{
    public sealed partial class VotingService : BaseService, IVotingService
    {
        public async Task<VotingInteractiveDTO> GetVotingDataForInteractive(int sessionId, int pointId, int votingId, int councilId, int cadenceId, bool withResult = true)
        {
            // The AnyAsync check turns a missing voting into NotFoundException; the SingleAsync
            // below would otherwise throw InvalidOperationException. A voting passes only if its
            // Status is NONE or higher.
            var verifyVotingCount = await _ralreRoRepository.Glosowania.AnyAsync(item => item.Id == votingId && item.Pid == pointId && item.Status >= (int)VotingInteractiveStatus.NONE);
            if (!verifyVotingCount)
            {
                throw new NotFoundException("Cannot found voting with given data");
            }

            var voteData = await _ralreRoRepository.Glosowania.SingleAsync(item => item.Id == votingId && item.Pid == pointId && item.Status >= (int)VotingInteractiveStatus.NONE);
            // This lookup has no prior existence check, so an unknown sessionId makes SingleAsync
            // throw InvalidOperationException. A null Czas becomes DateTime.MinValue below.
            var sessionDateTime = (await _ralreRoRepository.Sesjes.SingleAsync(item => item.Id == sessionId)).Czas;

            var response = new VotingInteractiveDTO
            {
                VotingId = votingId,
                Name = voteData.Nazwa.CheckSessionPointsCharacters(),
                IsPublic = voteData.Imienne == 1,
                IsRegistered = voteData.Imienne == 1,
                IsApplication = voteData.Wniosek == 1,
                PointId = voteData.Pid ?? 0,
                WCode = voteData.Wkod,
                VoteCode = voteData.Kod,
                GType = voteData.Gtyp,
                Status = (VotingInteractiveStatus)voteData.Status,
                SessionId = sessionId,
                SessionDateTime = sessionDateTime ?? DateTime.MinValue,
                MaxAnswers = voteData.MaxOdpowiedzi,
                MinAnswers = voteData.MinOdpowiedzi,
                IsQourun = voteData.Kworum,
                ResultTimestamp = voteData.CzasZapisu,
                Pin = voteData.Pin,
                IsCheckPresence = voteData.SprawdzenieObecnosci,
                Mode = await GetVotingMode(voteData.Tryb),
                Users = withResult ? await GetVotingUserList(sessionId, votingId) : Enumerable.Empty<VotingUsers>()
            };

            // Answers are attached only once results are saved. For example, a voting with
            // withResult true but a Status other than VoteResults returns Users unparsed.
            if (response.Status == VotingInteractiveStatus.VoteResults && withResult)
            {
                // Left as an untracked, unexecuted query; GetParsedVotes receives it as-is. The
                // metadata list, by contrast, is loaded now and keeps only answers with Widoczna
                // true.
                var currentVoices = _ralreRoRepository.GlosowaniaOdpowiedziGlosies.Where(item => item.Gid == votingId).AsNoTracking();
                var metadata = await _ralreRoRepository.GlosowaniaOdpowiedzis.Where(item => item.Gid == votingId && item.Widoczna == true).AsNoTracking().ToListAsync();
                response.Users = GetParsedVotes(response.Users, currentVoices, metadata, response);
            }

            return response;
        }

        public async Task<IEnumerable<VotingInteractiveDTO>> GetVotingsMetadata(IEnumerable<int> agnedaIds)
        {
            // An empty ID list, or IDs with no votings, returns an empty sequence without loading
            // the modes.
            var verifyAgendaCount = await _ralreRoRepository.Glosowania.AnyAsync(item => agnedaIds.Contains(item.Pid.Value));
            if (!verifyAgendaCount)
            {
                return Enumerable.Empty<VotingInteractiveDTO>();
            }

            // All modes are loaded once so each row's Mode can be matched in memory instead of one
            // query per voting.
            var votingModes = await GetVotingsAllModes();

            // AsEnumerable moves the Select into memory so CheckSessionPointsCharacters and the
            // in-memory Single can run. The returned sequence is deferred: the database is read
            // when the caller enumerates it, and Single throws if a row's Tryb matches no loaded
            // mode.
            var response = _ralreRoRepository.Glosowania.Where(i => i.Pid != null).Where(item => agnedaIds.Contains(item.Pid.Value)).AsEnumerable().Select(voteData => new VotingInteractiveDTO
            {
                VotingId = voteData.Id,
                Name = voteData.Nazwa.CheckSessionPointsCharacters(),
                IsPublic = voteData.Imienne == 1,
                IsRegistered = voteData.Imienne == 1,
                IsApplication = voteData.Wniosek == 1,
                PointId = voteData.Pid ?? 0,
                WCode = voteData.Wkod,
                VoteCode = voteData.Kod,
                GType = voteData.Gtyp,
                Status = (VotingInteractiveStatus)voteData.Status,
                MaxAnswers = voteData.MaxOdpowiedzi,
                MinAnswers = voteData.MinOdpowiedzi,
                IsQourun = voteData.Kworum,
                ResultTimestamp = voteData.CzasZapisu,
                Pin = voteData.Pin,
                IsCheckPresence = voteData.SprawdzenieObecnosci,
                Mode = votingModes.Single(item => item.Id == voteData.Tryb)
            });

            return response;
        }

        /// <summary>
        /// Builds the smaller DTO returned after saving: no Users, answer counts, Pin or answer
        /// limits. SessionDateTime here comes from the voting's CzasRozpoczecia, not from the
        /// session's Czas.
        /// </summary>
        public async Task<VotingInteractiveDTO> GetBasicVotingDataForResults(int sessionId, int pointId, int votingId, int councilId, int cadenceId)
        {
            var voteData = await _ralreRoRepository.Glosowania.FirstOrDefaultAsync(item => item.Id == votingId && item.Pid == pointId);

            if (voteData == null)
            {
                throw new NotFoundException("Cannot found voting with given data");
            }

            var response = new VotingInteractiveDTO
            {
                VotingId = votingId,
                Name = voteData.Nazwa.CheckSessionPointsCharacters(),
                IsPublic = voteData.Imienne == 1,
                IsRegistered = voteData.Imienne == 1,
                PointId = (int)voteData.Pid,
                GType = voteData.Gtyp,
                Status = (VotingInteractiveStatus)voteData.Status,
                SessionId = sessionId,
                SessionDateTime = (DateTime)voteData.CzasRozpoczecia,
                IsQourun = voteData.Kworum,
                IsCheckPresence = voteData.SprawdzenieObecnosci,
                WCode = voteData.Wkod,
                Mode = await GetVotingMode(voteData.Tryb)
            };

            return response;
        }

        /// <summary>
        /// Uses the same check-then-SingleAsync pattern as the voting lookups; an unknown modeId
        /// raises NotFoundException with no message.
        /// </summary>
        public async Task<VotingModesDTO> GetVotingMode(int modeId)
        {
            var validateVotingMode = await _ralreRoRepository.GlosowaniaTrybies.AnyAsync(item => item.Id == modeId);
            if (!validateVotingMode)
            {
                throw new NotFoundException();
            }

            var votingModeData = await _ralreRoRepository.GlosowaniaTrybies.SingleAsync(item => item.Id == modeId);

            return ToVotingMode(votingModeData);
        }

        private VotingModesDTO ToVotingMode(GlosowaniaTryby item)
        {
            return new VotingModesDTO
            {
                Id = item.Id,
                Type = item.Nazwa,
                Taken = item.Podjeto
            };
        }

        private async Task<IEnumerable<VotingModesDTO>> GetVotingsAllModes()
        {
            return (await _ralreRoRepository.GlosowaniaTrybies.GetAllAsync()).Select(item => ToVotingMode(item));
        }

        public async Task<VotingInteractiveDTO> StartVote(int sessionId, int pointId, int votingId, int userId, int councilId, int cadenceId)
        {
            // TransactionScopeAsyncFlowOption.Enabled keeps the ambient transaction attached
            // across the awaits below. Leaving the scope without Complete rolls the work back.
            using var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                // The session must not be a template (Szablon false), must belong to the given
                // cadence, and must not be ended (Zakonczone false).
                var verifySessionCount = await _ralreRoRepository.Sesjes.AnyAsync(session => session.Id == sessionId && session.Szablon == false && session.Kid == cadenceId && session.Zakonczone == false);
                if (!verifySessionCount)
                {
                    throw new NotFoundException("Cannot find session");
                }

                var verifyVotingCount = await _ralreRoRepository.Glosowania.AnyAsync(item => item.Id == votingId && item.Pid == pointId);
                if (!verifyVotingCount)
                {
                    throw new NotFoundException("Cannot found voting with given data");
                }

                // The procedure takes positional arguments in the order userId, votingId,
                // cadenceId, councilId, so reordering the parameters changes what it receives. A
                // run that returns no row is treated as a failed start.
                var result = ((IBaseRepository<VotingStart>)_ralreRoRepository.VotingStarts).ExecuteStoredProcedure("rozpocznij_glosowanie_new2", userId, votingId, cadenceId, councilId).AsNoTracking().AsEnumerable().FirstOrDefault();
                
                if (result == null)
                {
                    throw new Exception("Problem with started the vote");
                }

                // Reloading inside the scope returns the voting as the procedure left it,
                // including the user list.
                var response = await GetVotingDataForInteractive(sessionId, pointId, votingId, councilId, cadenceId);

                scope.Complete();

                return response;
            }
            catch (Exception ex)
            {
                // Logging happens before the rethrow, and the bare throw keeps the stack trace.
                // Because Complete was not reached, disposing the scope discards the changes.
                _logger.LogError(ex, nameof(this.StartVote));
                scope.Dispose();
                throw;
            }
        }

        public async Task CancelVote(int sessionId, int pointId, int votingId, int userId, int councilId, int cadenceId)
        {
            using var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                var verifySessionCount = await _ralreRoRepository.Sesjes.AnyAsync(session => session.Id == sessionId && session.Szablon == false && session.Kid == cadenceId && session.Zakonczone == false);
                if (!verifySessionCount)
                {
                    throw new NotFoundException("Cannot find session");
                }

                var verifyVotingCount = await _ralreRoRepository.Glosowania.AnyAsync(item => item.Id == votingId && item.Pid == pointId);
                if (!verifyVotingCount)
                {
                    throw new NotFoundException("Cannot found voting with given data");
                }

                // Status is not checked here, so a voting can be cancelled in any state, including
                // one whose results are saved.
                var votingData = await _ralreRoRepository.Glosowania.SingleAsync(item => item.Id == votingId && item.Pid == pointId);
                // The status reset and the removal of every recorded answer for the voting share
                // one scope, so they are kept or discarded together.
                votingData.Status = (int)VotingInteractiveStatus.NONE;
                votingData = await _ralreRoRepository.Glosowania.UpdateAsync(votingData);
                var votingDataCurrentVoices = _ralreRoRepository.GlosowaniaOdpowiedziGlosies.Where(item => item.Gid == votingId);
                await _ralreRoRepository.GlosowaniaOdpowiedziGlosies.DeleteRangeAsync(votingDataCurrentVoices);

                scope.Complete();
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(this.CancelVote));
                scope.Dispose();
                throw;
            }
        }

        public async Task<IEnumerable<VotingUsers>> GetVoteResult(int sessionId, int pointId, int votingId, int councilId, int cadenceId)
        {
            // Unlike GetVotingDataForInteractive, this requires a Status other than NONE, so a
            // voting that was never started or was cancelled raises NotFoundException.
            var verifyVotingCount = await _ralreRoRepository.Glosowania.AnyAsync(item => item.Id == votingId && item.Pid == pointId && item.Status != (int)VotingInteractiveStatus.NONE);
            if (!verifyVotingCount)
            {
                throw new NotFoundException("Cannot found voting with given data");
            }

            var currentVoices = _ralreRoRepository.GlosowaniaOdpowiedziGlosies.Where(item => item.Gid == votingId);
            var votingData = await this.GetVotingDataForInteractive(sessionId, pointId, votingId, councilId, cadenceId);
            // All answers for the voting are loaded here, including those with Widoczna false.
            var metadata = await _ralreRoRepository.GlosowaniaOdpowiedzis.Where(item => item.Gid == votingId).AsNoTracking().ToListAsync();

            return this.GetParsedVotes(votingData.Users, currentVoices, metadata, votingData);
        }

        public async Task<VotingInteractiveDTO> SaveVote(int sessionId, int pointId, int votingId, int councilId, int cadenceId)
        {
            using var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                var verifySessionCount = await _ralreRoRepository.Sesjes.AnyAsync(session => session.Id == sessionId && session.Szablon == false && session.Kid == cadenceId && session.Zakonczone == false);
                if (!verifySessionCount)
                {
                    throw new NotFoundException("Cannot find session");
                }

                // Saving requires a started voting: Status NONE, as set by CancelVote, is
                // rejected.
                var verifyVotingCount = await _ralreRoRepository.Glosowania.AnyAsync(item => item.Id == votingId && item.Pid == pointId && item.Status != (int)VotingInteractiveStatus.NONE);
                if (!verifyVotingCount)
                {
                    throw new NotFoundException("Cannot found voting with given data");
                }

                var votingData = await _ralreRoRepository.Glosowania.SingleAsync(item => item.Id == votingId && item.Pid == pointId);
                votingData.Status = (int)VotingInteractiveStatus.VoteResults;
                // CzasZapisu is stored in server local time and becomes ResultTimestamp in
                // GetVotingDataForInteractive.
                votingData.CzasZapisu = DateTime.Now;
                votingData.Ukryte = false;
                votingData = await _ralreRoRepository.Glosowania.UpdateAsync(votingData);
                // The "gid" key is the parameter name passed to each named-parameter stored
                // procedure call below.
                Dictionary<string, object> paramteres = new Dictionary<string, object>() { { "gid", votingId } };
                // SprawdzenieObecnosci selects the path: true runs glosowanie_policz_nieobecnych
                // and then obecnosc_pobierz_z_glosowania; anything else runs
                // glosowanie_policz_tajne_new alone.
                if (votingData.SprawdzenieObecnosci == true)
                {
                    await ((IBaseRepository<GlosowaniaPoliczTajne>)_ralreRoRepository.GlosowaniaPoliczTajne).ExecuteStoredProcedure("glosowanie_policz_nieobecnych", paramteres);
                    await ((IBaseRepository<ObecnoscPobierzZGlosowania>)_ralreRoRepository.ObecnoscPobierzZGlosowania).ExecuteStoredProcedure("obecnosc_pobierz_z_glosowania", paramteres);
                }
                else
                {
                    await ((IBaseRepository<GlosowaniaPoliczTajne>)_ralreRoRepository.GlosowaniaPoliczTajne).ExecuteStoredProcedure("glosowanie_policz_tajne_new", paramteres);
                }

                // Built from the updated row within the same transaction, so the returned Status
                // is VoteResults.
                var response = await GetBasicVotingDataForResults(sessionId, pointId, votingId, councilId, cadenceId);

                scope.Complete();

                return response;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(this.SaveVote));
                scope.Dispose();
                throw;
            }
        }

        /// <summary>
        /// Runs without a TransactionScope because it only reads. The point must belong to the
        /// given session, or NotFoundException is raised before the procedure runs.
        /// </summary>
        public async Task<List<BlockVotingResultsDTO>> GetPointBlockSummaryResults(int pointId, int sessionId)
        {
            try
            {
                var verifyPointCount = await _ralreRoRepository.Punkties.AnyAsync(item => item.Id == pointId && item.Sid == sessionId);
                if (verifyPointCount == false)
                {
                    throw new NotFoundException("Not found answers for specified data");
                }

                // The flat procedure rows are grouped by voting id, one group per voting. For
                // example, rows with id 5, 5 and 7 give two groups: one with two option rows and
                // one with a single row.
                List<List<BlockVotingResults>> results = (await ((IBaseRepository<BlockVotingResults>)_ralreRoRepository.BlockVotingResults).ExecuteStoredProcedure("get_wyniki_glosowania_dla_punktu_new", pointId).AsNoTracking().ToListAsync()).GroupBy(x => x.id).Select(grp => grp.ToList()).ToList();

                List<BlockVotingResultsDTO> response = new List<BlockVotingResultsDTO>();

                foreach (var res in results)
                {
                    BlockVotingResultsDTO nameDTO = new BlockVotingResultsDTO();

                    foreach (BlockVotingResults name in res)
                    {
                        // The group's first row supplies the voting's Id, Name and SaveTime and
                        // starts the results list. Every row, including that first one, then adds
                        // one option with its wid, wybor and ile. A null id throws when Value is
                        // read.
                        if (res.IndexOf(name) == 0)
                        {
                            nameDTO.Id = name.id.Value;
                            nameDTO.Name = name.nazwa.CheckSessionPointsCharacters();
                            nameDTO.SaveTime = name.czas_zapisu;
                            nameDTO.results = new();
                        }

                        nameDTO.results.Add(new BlockOptionsResultsDTO
                        {
                            Id = name.wid,
                            Name = name.wybor,
                            Count = name.ile
                        });
                    }

                    response.Add(nameDTO);
                }

                return response;
            }
            catch (Exception ex)
            {
                // Errors are logged under this method's name and rethrown unchanged, including the
                // NotFoundException raised above.
                _logger.LogError(ex, nameof(this.GetPointBlockSummaryResults));
                throw;
            }
        }
    }
}
