/*
 * Reads and writes voting rows through Entity Framework Core on the context held by
 * BaseRepository. The main query joins votings to their groups and answers for a set of points. It
 * then loads exclusions in a second query and builds one DTO per voting in memory. The other
 * methods project votings for reordering, update chosen columns on many rows with one save, add a
 * voting, fetch one by id, and find a type-4 voting within a session.
 */
using ralrero.data.DataAccess;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.DTOs.VotingDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using Microsoft.EntityFrameworkCore;
using System.Linq.Expressions;

namespace ralrero.data.Repositories;

public sealed class GlosowaniaRepository : BaseRepository<Glosowanium>, IGlosowaniaRepository
{
    public GlosowaniaRepository(ralreroContext ralreroContext) : base(ralreroContext)
    {
    }

    public async Task<List<VotingComplexDTO>> GetVotingsWithAnswersAndGroupsByPointIds(List<int> pointsId)
    {
        // Both joins are inner joins, so a voting with no group row or no answer row is left out
        // of the result.
        var computedData = await
            Set.Join(
                _ralreroContext.GlosowaniaGrupies,
                voting => (int?)voting.Id,
                votingGroup => votingGroup.Gid,
                (voting, votingGroup) => new { voting, votingGroup }
            )
            .Join(
                _ralreroContext.GlosowaniaOdpowiedzis,
                votingGroup => (int?)votingGroup.voting.Id,
                votingAnswer => votingAnswer.Gid,
                (votingGroup, votingAnswer) => new { voting = votingGroup.voting, votingGroup = votingGroup.votingGroup, votingAnswer }
            )
            .Where(x => pointsId.Contains((int)x.voting.Pid!))
            .AsNoTracking()
            .Select(x => new VotingComputedDTO { Voting = x.voting, VotingGroup = x.votingGroup, VotingAnswer = x.votingAnswer })
            .ToListAsync();

        var votingIds = computedData.Select(x => x.Voting.Id).Distinct().ToList();

        // Exclusions are queried separately rather than joined, so a voting with no exclusions
        // still appears, with an empty list.
        var votingExcluded = await _ralreroContext.GlosowaniaWykluczenia
            .Where(x => votingIds.Contains((int)x.Gid!)).AsNoTracking().ToListAsync();

        // The joined rows are a cross product: a voting with 2 groups and 3 answers arrives as 6
        // rows, and the DistinctBy calls on Id bring them back to 2 groups and 3 answers.
        var result = computedData.Select(pair => pair.Voting.Id).Distinct().Select(item => new VotingComplexDTO
        {
            Voting = computedData.First(x => x.Voting.Id == item).Voting,
            VotingAnswers = computedData.Select(x => x.VotingAnswer).Where(x => x.Gid == item).DistinctBy(x => x.Id).ToList(),
            VotingGroups = computedData.Select(x => x.VotingGroup).Where(x => x.Gid == item).DistinctBy(x => x.Id).ToList(),
            VotingExludes = votingExcluded.Select(x => x).Where(x => x.Gid == item).DistinctBy(x => x.Id).ToList()
        }).ToList();

        return result;
    }

    /// <summary>
    /// Projects only the fields used for reordering; Jawne equal to 1 gives IsPublic true, and any
    /// other value gives false.
    /// </summary>
    public async Task<List<SessionPointVotingBasicDTO>> GetReorderVotingData(int?[] votingIds) =>
        await Set.Where(voting => votingIds.Contains(voting.Id))
            .AsNoTracking()
            .Select(voting => new SessionPointVotingBasicDTO
            {
                Id = voting.Id,
                Pid = voting.Pid,
                Status = voting.Status,
                Name = voting.Nazwa,
                Order = voting.Kolejnosc,
                AddTime = voting.CzasDodania,
                Hide = voting.Ukryte,
                IsPublic = voting.Jawne == 1
            })
            .ToListAsync();

    /// <summary>
    /// Each column name must match a Glosowanium property, because it is used both as an EF
    /// property name and for reflection.
    /// </summary>
    public async Task<List<Glosowanium>> BulkUpdateAsync(IEnumerable<Glosowanium> entities, string[] updateColumns, bool response)
    {
        List<Glosowanium> saved = new List<Glosowanium>();
        foreach (Glosowanium entity in entities)
        {
            // A row already tracked by the context takes the new values; any other row is
            // attached as it is.
            Glosowanium? tracked = Set.Local.FirstOrDefault(item => item.Id == entity.Id);
            var entry = tracked != null ? _ralreroContext.Entry(tracked) : Set.Attach(entity);
            foreach (string column in updateColumns)
            {
                var property = entry.Property(column);
                // Values are copied only when the tracked instance is a different object; if it is
                // the same object, it already holds the new values.
                if (tracked != null && !ReferenceEquals(tracked, entity))
                {
                    property.CurrentValue = typeof(Glosowanium).GetProperty(column)!.GetValue(entity);
                }
                // Marking the property modified puts it in the UPDATE even when its value is
                // unchanged.
                property.IsModified = true;
            }
            saved.Add(entry.Entity);
        }
        await _ralreroContext.SaveChangesAsync();
        // With response false, the rows are still saved, but an empty list is returned.
        return response ? saved : new List<Glosowanium>();
    }

    public async Task<int> CreateAsync(Glosowanium voting) => (await AddAsync(voting)).Id;

    public async Task<Glosowanium?> ByIdAsync(int id) => await Set.FirstOrDefaultAsync(voting => voting.Id == id);

    /// <summary>
    /// Returns the voting only if its Gtyp is 4 and its point belongs to the given session,
    /// otherwise null; the result is untracked.
    /// </summary>
    public async Task<Glosowanium?> SpecialToCopyAsync(int votingId, int sessionId) =>
        await Set.Join(_ralreroContext.Punkties, voting => voting.Pid, point => point.Id, (voting, point) => new { voting, point })
            .Where(item => item.voting.Id == votingId && item.voting.Gtyp == 4 && item.point.Sid == sessionId)
            .Select(item => item.voting)
            .AsNoTracking()
            .FirstOrDefaultAsync();
}
