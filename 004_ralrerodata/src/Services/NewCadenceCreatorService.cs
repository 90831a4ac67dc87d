/*
 * Builds a new cadence for the user's council inside one TransactionScope. It adds a RadaKadencje
 * row, copies the chosen groups and their members, moves the chosen administrator accounts,
 * creates people and accounts for new members, optionally copies transmission settings, and copies
 * session templates with their group links and agendas. The group steps fill a map from old group
 * ids to new ones, and the template step reads it, so groups must be copied before templates. Any
 * exception is logged and rethrown before scope.Complete runs, so the ambient transaction is not
 * committed.
 */
using ralrero.common.Exceptions;
using ralrero.common.Helpers;
using ralrero.common.Services.Interfaces;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.NewCadenceDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.DTOs.UserDTO;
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
    /// Starts a new cadence (term of office) of the user's council: its groups with their
    /// members, the administrators (whose accounts move to the new cadence, while the old cadence
    /// gets its own administrator account), the accounts of the new members, the transmission
    /// settings and the session templates with their agendas. Every new login account passes the
    /// licence check, as in UserService.
    /// </summary>
    public class NewCadenceCreatorService : BaseService, INewCadenceCreatroService
    {
        private readonly ILogger<NewCadenceCreatorService> _logger;
        /// <summary>
        /// Checks the licence limit before each new login account is added.
        /// </summary>
        private readonly ILicensesService _licenses;
        private readonly IAgendasService _agenda;
        private readonly ISessionExportService _sessionExport;

        public NewCadenceCreatorService(
            IeSesjaRepository ralreRoRepository,
            IConfiguration configuration,
            IExecutionTimeMeasure measure,
            ILogger<NewCadenceCreatorService> logger,
            ILicensesService licenses,
            IAgendasService agenda,
            ISessionExportService sessionExport) : base(ralreRoRepository, configuration, measure)
        {
            _logger = logger;
            _licenses = licenses;
            _agenda = agenda;
            _sessionExport = sessionExport;
        }

        public Task<(string, byte[], string)> ExportUsersAccountInfosToWord(int new_kid, UserDTO userDTO)
        {
            return _sessionExport.ExportUsersAccountInfosToWord(new_kid, userDTO);
        }

        public async Task<bool> CheckIfClientHasTransmissionSettings(UserDTO currentUser)
        {
            return await _ralreRoRepository.TransmisjaUstawienium.AnyAsync(item => item.Kid == currentUser.Kid);
        }

        public async Task<int> CreateClientNewCadence(CreateNewCadenceDTO cadence, UserDTO currentUser)
        {
            // With TransactionScopeAsyncFlowOption.Enabled, the ambient transaction follows the
            // awaits. Without it, the awaited repository calls would not run in this transaction.
            using var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                // Casting a null Rid or Kid throws InvalidOperationException before anything is
                // written.
                var rid = (int)currentUser.Rid!;
                var oldKid = (int)currentUser.Kid!;

                // The generated Id of the new RadaKadencje row becomes the new Kid for every
                // copied row below.
                var newKid = (await _ralreRoRepository.RadyKadencjes.AddAsync(new RadaKadencje
                {
                    Rid = rid,
                    Kod = StringExtenstions.GenerateCode(20)
                })).Id;

                // Maps an old group id to its copy's id, for example {7 → 42}; CopyTemplate uses
                // it to relink template sessions.
                var groupMap = new Dictionary<int, int>();
                foreach (var group in cadence.SessionGroups ?? new List<AvailableGroupsDTO>())
                {
                    // When WithPeople is false, the copy has no members even if AvailablePeople is
                    // filled. Otherwise exactly the listed ids become members, not the group's
                    // stored membership.
                    var people = group.WithPeople ? group.AvailablePeople.Select(person => person.Id) : Enumerable.Empty<int>();
                    groupMap[group.Id] = await CopyGroup(group.Id, oldKid, newKid, group.Name, group.IsSessions, people);
                }

                // Ids already copied from SessionGroups are skipped. For example, SessionGroups
                // [5, 7] and GroupsWithContacts [7, 9] copy only 9 here. These copies keep their
                // old name and Posiedzenia and take every current member that has a Lid.
                foreach (var groupId in (cadence.GroupsWithContacts ?? new List<int>()).Where(id => !groupMap.ContainsKey(id)))
                {
                    var people = await _ralreRoRepository.LudzieWTypaches.Where(item => item.Tid == groupId && item.Lid != null).Select(item => item.Lid!.Value).ToListAsync();
                    groupMap[groupId] = await CopyGroup(groupId, oldKid, newKid, null, null, people);
                }

                await MoveAdministrators(cadence.Administrators ?? new List<AdministratorDTO>(), rid, oldKid, newKid, currentUser);

                foreach (var newUser in cadence.NewUsers ?? new List<NewCadenceUsersDTO>())
                {
                    await AddNewUser(newUser, rid, newKid);
                }

                // Settings are read untracked, and Id is reset to 0, so each one is inserted as a
                // new row for the new cadence.
                if (cadence.Transmision)
                {
                    var settings = await _ralreRoRepository.TransmisjaUstawienium.Where(item => item.Kid == oldKid).AsNoTracking().ToListAsync();
                    settings.ForEach(item => { item.Id = 0; item.Kid = newKid; });
                    await _ralreRoRepository.TransmisjaUstawienium.AddRangeAsync(settings, true);
                }

                // Runs after all group copies so that groupMap is complete.
                foreach (var template in cadence.Templates ?? new List<DTOs.GlobalDTO.SessionDTO>())
                {
                    await CopyTemplate(template.id, oldKid, newKid, groupMap);
                }

                // Runs after all accounts have been added, still inside the transaction scope.
                await _ralreRoRepository.UpdatePassResult.ExecuteStoredProcedure("aktualizuj_hasla_uzytkownikow");

                // Only reached when every step above succeeded; this is what commits the whole
                // cadence.
                scope.Complete();
                return newKid;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, $"{nameof(CreateClientNewCadence)} Rid: {currentUser.Rid}, Kid: {currentUser.Kid}");
                scope.Dispose();
                throw;
            }
        }

        private async Task<int> CopyGroup(int groupId, int oldKid, int newKid, string? name, bool? isSessions, IEnumerable<int> people)
        {
            // The group must belong to the old cadence. Otherwise NotFoundException ends the whole
            // creation.
            var group = await _ralreRoRepository.LudzieTypies.Where(item => item.Id == groupId && item.Kid == oldKid).AsNoTracking().FirstOrDefaultAsync();
            if (group == null)
            {
                throw new NotFoundException("Brak wskazanych grup u klienta");
            }

            // Resetting Id and emptying both collections makes AddAsync insert a fresh row, and no
            // loaded session links or members go along with it.
            group.Id = 0;
            group.Kid = newKid;
            // A blank name or a null isSessions keeps the old value.
            group.Nazwa = string.IsNullOrWhiteSpace(name) ? group.Nazwa : name;
            group.Posiedzenia = isSessions ?? group.Posiedzenia;
            group.SesjeGrupies = new HashSet<SesjeGrupy>();
            group.LudzieWTypaches = new HashSet<LudzieWTypach>();
            var newGroupId = (await _ralreRoRepository.LudzieTypies.AddAsync(group)).Id;

            // Distinct gives one membership per person even if an id is listed twice.
            var members = people.Distinct().Select(personId => new LudzieWTypach { Lid = personId, Tid = newGroupId }).ToList();
            if (members.Any())
            {
                await _ralreRoRepository.LudzieWTypaches.AddRangeAsync(members, true);
            }

            return newGroupId;
        }

        /// <summary>
        /// The administrators' accounts move to the new cadence. The old cadence keeps access
        /// through an account admin.{Rid}.{Kid}.2023, which the export of account data lists.
        /// </summary>
        private async Task MoveAdministrators(List<AdministratorDTO> administrators, int rid, int oldKid, int newKid, UserDTO currentUser)
        {
            // Only accounts of this council and the old cadence are moved; other ids in the list
            // are ignored.
            var ids = administrators.Select(item => item.Id).ToList();
            var accounts = await _ralreRoRepository.Uzytkownicies.Where(user => ids.Contains(user.Id) && user.Rid == rid && user.Kid == oldKid).ToListAsync();
            accounts.ForEach(user => user.Kid = newKid);
            await _ralreRoRepository.Uzytkownicies.UpdateRangeAsync(accounts, true);

            var oldCadenceLogin = $"admin.{rid}.{oldKid}.2023";
            // The old-cadence account is created only when at least one account moved and no
            // account anywhere already uses that login, so a second run does not add another.
            if (accounts.Any() && !await _ralreRoRepository.Uzytkownicies.AnyAsync(user => user.Login == oldCadenceLogin))
            {
                // The licence check runs against the old cadence, because that is where this
                // account is added.
                await CheckLicence(oldKid, rid);
                // The same generated code is stored in HasloNew and Lpass, with LpassReset set to
                // now.
                var password = StringExtenstions.GenerateCode(10);
                await _ralreRoRepository.Uzytkownicies.AddAsync(new Uzytkownicy
                {
                    HasloNew = password,
                    Lpass = password,
                    LpassReset = DateTime.Now,
                    Imie = "Administrator",
                    Nazwisko = oldCadenceLogin,
                    Login = oldCadenceLogin,
                    Lid = (int)currentUser.Lid!,
                    Rid = rid,
                    Kid = oldKid,
                    PinNowy = StringExtenstions.GenerateCode(6),
                    Aktywny = true,
                    Zarzadzanie = true
                });
            }
        }

        private async Task AddNewUser(NewCadenceUsersDTO newUser, int rid, int newKid)
        {
            // A person row is created for every new user, with or without a login.
            var person = await _ralreRoRepository.Ludzies.AddAsync(UserService.createPersonObject(new AddMultiplePersonsDTO
            {
                Name = newUser.Name,
                Surname = newUser.Surname,
                Email = newUser.Email,
                Phonenumber = newUser.Phonenumber
            }));

            // Without a login, only the person is added and no account is made.
            if (string.IsNullOrWhiteSpace(newUser.Login))
            {
                return;
            }

            // Logins must be unique across all accounts. A clash throws InvalidDataException, and
            // the transaction then does not commit.
            if (await _ralreRoRepository.Uzytkownicies.AnyAsync(user => user.Login == newUser.Login))
            {
                throw new InvalidDataException($"Login {newUser.Login} already exists");
            }

            await CheckLicence(newKid, rid);
            var account = UserService.createUserObject(person, new UserDTO { Rid = rid, Kid = newKid });
            account.Login = newUser.Login;
            await _ralreRoRepository.Uzytkownicies.AddAsync(account);
        }

        /// <summary>
        /// The same check as UserService.AddUserLoginData: the active accounts of the cadence
        /// with the new one, against the council's licences.
        /// </summary>
        private async Task CheckLicence(int kid, int rid)
        {
            // Adds one for the account about to be created. For example, 9 counted accounts are
            // validated as 10.
            var currentAllUsers = await _ralreRoRepository.Uzytkownicies.CountAsyncWithoutServiceUsers(kid, rid);
            await _licenses.ValidateAvailableLicenses(currentAllUsers + 1, rid);
        }

        private async Task CopyTemplate(int templateId, int oldKid, int newKid, Dictionary<int, int> groupMap)
        {
            // Only a session marked Szablon in the old cadence can be copied.
            var template = await _ralreRoRepository.Sesjes.Where(session => session.Id == templateId && session.Kid == oldKid && session.Szablon).AsNoTracking().FirstOrDefaultAsync();
            if (template == null)
            {
                throw new NotFoundException("Cannot find template with given data");
            }

            // Resetting Id and clearing the recording links makes AddAsync insert a new session
            // without the template's links.
            template.Id = 0;
            template.Kid = newKid;
            template.SesjeNagraniaLinkis = new HashSet<SesjeNagraniaLinki>();
            var newSessionId = (await _ralreRoRepository.Sesjes.AddAsync(template)).Id;

            var groups = await _ralreRoRepository.SesjeGrupies.Where(item => item.Sid == templateId && item.Aktywny == true).AsNoTracking().ToListAsync();
            // Links are rewritten through groupMap, and links to groups that were not copied are
            // dropped. For example, with {7 → 42}, a link to 7 becomes one to 42, while a link to
            // 8 disappears. Uid is kept and Czas is set to now.
            var newGroups = groups
                .Where(item => item.Lid.HasValue && groupMap.ContainsKey(item.Lid.Value))
                .Select(item => new SesjeGrupy { Sid = newSessionId, Lid = groupMap[item.Lid!.Value], Aktywny = true, Czas = DateTime.Now, Uid = item.Uid })
                .ToList();
            if (newGroups.Any())
            {
                await _ralreRoRepository.SesjeGrupies.AddRangeAsync(newGroups, true);
            }

            // Only top-level points (Pid 0) are copied, in Kolejnosc order, one call per point.
            var points = await _ralreRoRepository.Punkties.Where(point => point.Sid == templateId && point.Pid == 0).OrderBy(point => point.Kolejnosc).Select(point => point.Id).ToListAsync();
            foreach (var pointId in points)
            {
                await _agenda.CopyAgentaItemBetweenSessionTemplatesNewCadence(new CopyAgentItemBetweenSessionDTO { PointId = pointId, destinationSessions = new[] { newSessionId } }, newKid);
            }
        }
    }
}
