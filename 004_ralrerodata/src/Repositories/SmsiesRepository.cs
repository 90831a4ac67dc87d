/*
 * Extends the inherited Smsy repository with a cadence query that pairs each SMS with its user,
 * matched on Uid, and its person, matched on AdresatId.
 */
using ralrero.data.DataAccess;
using ralrero.data.DTOs.MessageDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Repositories;
public sealed class SmsiesRepository : BaseRepository<Smsy>, ISmsiesRepository
{
    public SmsiesRepository(ralreroContext ralreroContext)
        : base(ralreroContext)
    { }

    /// <summary>
    /// Inner joins drop any SMS that lacks either match, and the untracked query runs only on
    /// enumeration, so cadenceId 5 yields rows whose user has Kid 5.
    /// </summary>
    public IQueryable<SmsUzytkownicyLudzieComputed> GetByCadence(int cadenceId) =>
        Set.Join(_ralreroContext.Uzytkownicies, sms => sms.Uid, user => user.Lid, (sms, user) => new { sms, user })
            .Join(_ralreroContext.Ludzies, smsUser => smsUser.sms.AdresatId, person => person.Id, (smsUser, person) => new { smsUser.sms, smsUser.user, person })
            .AsNoTracking()
            .Where(item => item.user.Kid == cadenceId)
            .Select(item => new SmsUzytkownicyLudzieComputed { Person = item.person, Sms = item.sms, User = item.user });
}
