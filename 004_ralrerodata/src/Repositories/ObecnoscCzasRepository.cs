/*
 * Reads the timed presence register for one session. It joins ObecnoscCza rows to Ludzies on Rid =
 * Id, filters by Sid and orders by Czas, then by surname. Each row maps to a PresenceItemTimeDTO
 * that carries the entry id, the person's id and names, a presence flag and the time as text.
 */
using System.Collections.Generic;
using System.Linq;
using ralrero.data.DataAccess;
using ralrero.data.DTOs.InteractiveDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Repositories
{
    /// <summary>
    /// Obecnosc equal to 1 becomes IsPresence true and any other value gives false. Czas is
    /// formatted as 24-hour HH:mm:ss, so a quarter past two in the afternoon reads 14:15:00.
    /// Entries with no matching person drop out of the inner join, and the results are read
    /// untracked and synchronously.
    /// </summary>
    public sealed class ObecnoscCzasRepository : BaseRepository<ObecnoscCza>, IObecnoscCzasRepository
    {
        public ObecnoscCzasRepository(ralreroContext ralreroContext)
            : base(ralreroContext)
        {
        }


        /// <summary>
        /// Pobiera liste z rejestrem obecności dla posiedzenia
        /// </summary>
        public List<PresenceItemTimeDTO> GetPresenceInTime(int sid) =>
            Set.Join(_ralreroContext.Ludzies, cz => cz.Rid, l => l.Id, (cz, l) => new { cz, l })
                .Where(x => x.cz.Sid == sid).OrderBy(x => x.cz.Czas).ThenBy(x => x.l.Nazwisko)
                .AsNoTracking()
                .Select(x => new PresenceItemTimeDTO()
                {
                    Id = x.cz.Id,
                    IsPresence = x.cz.Obecnosc == 1 ? true : false,
                    PresesnceTime = x.cz.Czas.ToString("HH:mm:ss"),
                    Lid = x.l.Id,
                    Name = x.l.Imie,
                    Surname = x.l.Nazwisko
                }).ToList();
    }
}
