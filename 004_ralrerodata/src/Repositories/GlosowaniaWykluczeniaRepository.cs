/*
 * Lists the users excluded from one vote: GetUsers inner-joins the repository's Set with Ludzies
 * on Uid = Id, keeps rows whose Gid equals votingId and projects each match to a VotingUsers with
 * Excluded fixed to true, all in one query run by ToListAsync. Exclusion rows with no matching
 * Ludzies row are dropped, repeated rows give repeated entries, and an unknown votingId yields an
 * empty list.
 */
using ralrero.data.DataAccess;
using ralrero.data.DTOs.VotingDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Repositories
{
    public class GlosowaniaWykluczeniaRepository : BaseRepository<GlosowaniaWykluczenium>, IGlosowaniaWykluczeniaRepository
    {
        public GlosowaniaWykluczeniaRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }

        /// <summary>
        /// Pobranie użytkowników wykluczonych z głosowania
        /// </summary>
        /// <param name="votingId">Id głosowania</param>
        /// <returns>Lista obiektów <see cref="VotingUsers"/></returns>
        public async Task<List<VotingUsers>> GetUsers(int votingId) => await Set
                .Join(_ralreroContext.Ludzies, ex => ex.Uid, l => l.Id, (ex, l) => new { ex, l })
                .Where(item => item.ex.Gid == votingId)
                .Select(item => new VotingUsers
                {
                    Excluded = true,
                    FirstName = item.l.Imie,
                    LastName = item.l.Nazwisko,
                    UserId = item.l.Id
                })
              .ToListAsync();
    }
}
