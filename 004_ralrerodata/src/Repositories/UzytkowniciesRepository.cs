/*
 * Queries users (Uzytkownicy) through the base repository's Set, either alone or joined with other
 * tables of the ralreroContext handed to the base constructor. The async methods run a count or an
 * existence check at once. The IQueryable methods only build a query, which runs when the caller
 * enumerates it, so the context must still be alive at that point. Several queries leave out
 * accounts whose first or last name contains marker strings such as "JALVIREL". Results come back
 * as scalars, as related entities, or as DTOs projected from joined pairs.
 */
using ralrero.data.DataAccess;
using ralrero.data.DTOs.ToolsDTO;
using ralrero.data.DTOs.UserDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Repositories;

public sealed class UzytkowniciesRepository : BaseRepository<Uzytkownicy>,
                                              IUzytkowniciesRepository
{
    public UzytkowniciesRepository(ralreroContext ralreroContext) : base(ralreroContext) { }

    /// <summary>
    /// Counts active users whose Rid equals councilId and Kid equals cadenceId, with a condition on
    /// the marker in Imie or Nazwisko. The count runs in the database and gives zero when no row
    /// matches.
    /// </summary>
    public async Task<int> CountAsyncWithoutServiceUsers(int cadenceId, int councilId)
    {
        return await Set
           .CountAsync(user => user.Rid == councilId && user.Kid == cadenceId
                                                     && user.Aktywny == true &&
                               (!user.Imie.Contains("JALVIREL") || !user.Nazwisko.Contains("JALVIREL")));
    }

    /// <summary>
    /// Despite its name, this returns true when the login is already used by a user other than
    /// requestUserId, so true means taken. Leaving out the caller's own Id lets a user keep their
    /// current login when editing.
    /// </summary>
    public async Task<bool> IsLoginIsAvailable(string requestLogin, int requestUserId)
    {
        return await Set.AsNoTracking()
                        .AnyAsync(user => user.Login.Equals(requestLogin)
                                          && user.Id != requestUserId);
    }

    /// <summary>
    /// Overload with no Id to exclude: it returns true when any user at all already holds
    /// requestLogin, for example when creating a new account.
    /// </summary>
    public async Task<bool> IsLoginIsAvailable(string requestLogin)
    {
        return await Set.AsNoTracking()
                        .AnyAsync(user => user.Login.Equals(requestLogin));
    }

    /// <summary>
    /// Joins each user to its Logowania rows on Id = Uid, keeps users whose Lid equals lid, and
    /// returns only the login rows. If several users share that Lid, the logins of all of them are
    /// returned. Nothing is tracked, and nothing runs until the result is enumerated.
    /// </summary>
    public IQueryable<Logowanium> GetUserLogins(int lid)
    {
        var pairs = Set.Join(_ralreroContext.Logowania,
                             user => user.Id,
                             logins => logins.Uid,
                             (user, logins) => new { user, logins })
                       .AsNoTracking()
                       .Where(pair => pair.user.Lid == lid);

        return pairs.Select(pair => pair.logins);
    }

    public IQueryable<UzytkownicyLudzieDTO>
        GetUserPersonalInfo(int lid)
    {
        // Pairs users with Ludzies on user.Lid = person.Id, so each user row for the given lid
        // yields one DTO holding both entities. Because this is an inner join, users with no
        // matching person drop out.
        var pairs = Set.Join(_ralreroContext.Ludzies,
                             user => user.Lid,
                             person => person.Id,
                             (user, person) => new { user, person })
                       .AsNoTracking()
                       .Where(pair => pair.user.Lid == lid);

        var ludzies = pairs.Select(pair => new UzytkownicyLudzieDTO
        {
                Person = pair.person,
                User   = pair.user
        });

        return ludzies;
    }

    /// <summary>
    /// Lists active users with Zarzadzanie set for the given Kid and Rid, leaving out anyone whose
    /// Imie or Nazwisko contains one of three marker strings. A user passes only if none of the six
    /// name checks matches. The inner join with LudzieWTypaches drops users with no row there and
    /// yields one DTO per matching row.
    /// </summary>
    public IQueryable<AdministratorDTO> GetAdministratorsForNewCadence(int kid, int rid)
    {
        var pairs = Set.Join(_ralreroContext.LudzieWTypaches,
                             user => user.Lid,
                             person => person.Lid,
                             (user, person) => new { user, person })
                       .Where(user => user.user.Kid == kid
                                      && user.user.Rid == rid
                                      && (user.user.Aktywny == true)
                                      && user.user.Zarzadzanie == true
                                      && !user.user.Imie.Contains("JALVIREL")
                                      && !user.user.Nazwisko.Contains("JALVIREL")
                                      && !user.user.Imie.Contains("Serwis")
                                      && !user.user.Nazwisko.Contains("Serwis")
                                      && !user.user.Imie.Contains("TalmeRix")
                                      && !user.user.Nazwisko.Contains("TalmeRix")
                                      && user.user.Lid == user.person.Lid);

        // The projection to AdministratorDTO happens inside the query, so only these columns are
        // read. Avatar is a string built from the user's Lid rather than read from the database.
        var administrators = pairs.Select(pair => new AdministratorDTO
        {
                Id            = pair.user.Id,
                Lid           = pair.user.Lid,
                FirstName     = pair.user.Imie,
                LastName      = pair.user.Nazwisko,
                Login         = pair.user.Login,
                LastLoginDate = pair.user.OstatnieLogowanie,
                Avatar        = $"https://avatars.example/users/{pair.user.Lid}.jpg"
        });

        return administrators;
    }
}
