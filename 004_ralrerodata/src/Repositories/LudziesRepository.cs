using ralrero.data.DataAccess;
using ralrero.data.DTOs.GroupDTO;
using ralrero.data.Enums;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Repositories
{
    /// <summary>
    /// People (Ludzie). Group membership comes from LudzieWTypach (Lid = person, Tid = group), and
    /// a person belongs to a cadence through the Kid of one of its groups.
    /// </summary>
    public sealed class LudziesRepository : BaseRepository<Ludzie>, ILudziesRepository
    {
        public LudziesRepository(ralreroContext ralreroContext)
            : base(ralreroContext)
        {
        }

        /// <summary>
        /// Members of the group, limited to those with a phone number or an e-mail address when
        /// contactType asks for it.
        /// </summary>
        public IQueryable<Ludzie> GetByContactType(PeopleContactType contactType, int groupId) =>
            ByGroup(groupId).Where(person =>
                contactType == PeopleContactType.AllContacts
                || (contactType == PeopleContactType.ContactsWithPhoneNumber && person.Telefon != null && person.Telefon != "")
                || (contactType == PeopleContactType.ContactsWithEmailAddress && person.Email != null && person.Email != ""));

        /// <summary>
        /// Members of the group that have an account in Uzytkownicy.
        /// </summary>
        public IQueryable<Ludzie> GetPeopleOnlyIfInUserTable(int groupId) =>
            ByGroup(groupId).Where(person => _ralreroContext.Uzytkownicies.Any(user => user.Lid == person.Id));

        public async Task<List<Ludzie>> GetByGroup(int groupId) =>
            await ByGroup(groupId).AsNoTracking().ToListAsync();

        public async Task<List<LudzieLudzieWTypachComputed>> GetByGroups(List<int> groupIds) =>
            await Set.Join(_ralreroContext.LudzieWTypaches, person => (int?)person.Id, inGroup => inGroup.Lid, (person, inGroup) => new { person, inGroup })
                .Where(item => item.inGroup.Tid != null && groupIds.Contains(item.inGroup.Tid.Value))
                .AsNoTracking()
                .Select(item => new LudzieLudzieWTypachComputed { Ludzie = item.person, LudzieWTypach = item.inGroup })
                .ToListAsync();

        /// <summary>
        /// Inner join on the reader's account, so people without a read row of the session are
        /// left out.
        /// </summary>
        public IEnumerable<Tuple<Ludzie, UzytkownicySesjeOdczyt>> GetPeopleSessionRead(int sessionId) =>
            _ralreroContext.UzytkownicySesjeOdczyts
                .Where(read => read.Sid == sessionId)
                .Join(_ralreroContext.Uzytkownicies, read => read.Uid, user => user.Id, (read, user) => new { read, user })
                .Join(Set, item => item.user.Lid, person => person.Id, (item, person) => new { item.read, person })
                .AsNoTracking()
                .AsEnumerable()
                .Select(item => Tuple.Create(item.person, item.read));

        /// <summary>
        /// One row per group membership in the cadence, so a person in several groups comes back
        /// several times.
        /// </summary>
        public IQueryable<Ludzie> GetByCadence(int cadenceId) =>
            Set.Join(_ralreroContext.LudzieWTypaches, person => (int?)person.Id, inGroup => inGroup.Lid, (person, inGroup) => new { person, inGroup })
                .Join(_ralreroContext.LudzieTypies, item => item.inGroup.Tid, group => (int?)group.Id, (item, group) => new { item.person, group })
                .Where(item => item.group.Kid == cadenceId)
                .Select(item => item.person);

        public IQueryable<Ludzie> GetByIdsAndContactType(IEnumerable<int> peopleIds, int contactType, int kid) =>
            GetByCadence(kid).Where(person => peopleIds.Contains(person.Id) &&
                (contactType == (int)PeopleContactType.AllContacts
                 || (contactType == (int)PeopleContactType.ContactsWithPhoneNumber && person.Telefon != null && person.Telefon != "")
                 || (contactType == (int)PeopleContactType.ContactsWithEmailAddress && person.Email != null && person.Email != "")));

        public async Task<DateTime?> GetMinCreateContactDateByCadence(int kid) =>
            await GetByCadence(kid).MinAsync(person => (DateTime?)person.CzasDodania);

        private IQueryable<Ludzie> ByGroup(int groupId) =>
            Set.Where(person => _ralreroContext.LudzieWTypaches.Any(inGroup => inGroup.Lid == person.Id && inGroup.Tid == groupId));
    }
}
