/*
 * Runs repository queries against a fresh EF Core in-memory database for each test, named by a new
 * GUID so tests share no rows. Null checks are turned off, so entities can be saved without every
 * required property set.
 */
using Microsoft.EntityFrameworkCore;
using ralrero.data.DataAccess;
using ralrero.data.Enums;
using ralrero.data.Models;
using ralrero.data.Repositories;

namespace ralrero.data.Tests;

public class RepositoriesTests
{
    private static ralreroContext CreateContext() =>
        new(new DbContextOptionsBuilder<ralreroContext>().UseInMemoryDatabase(Guid.NewGuid().ToString(), options => options.EnableNullChecks(false)).Options);

    private static Ludzie Person(int id, string? phone, string? email) =>
        new() { Id = id, Tytul = "", Imie = "Imię" + id, Nazwisko = "Nazwisko" + id, Telefon = phone, Email = email };

    [Fact]
    public async Task GroupMembersAreFilteredByContactType()
    {
        using var context = CreateContext();
        context.Ludzies.AddRange(Person(1, "600100200", null), Person(2, null, "a@b.pl"), Person(3, "600300400", "c@d.pl"));
        context.LudzieWTypaches.AddRange(
            new LudzieWTypach { Id = 1, Lid = 1, Tid = 10 },
            new LudzieWTypach { Id = 2, Lid = 2, Tid = 10 },
            new LudzieWTypach { Id = 3, Lid = 3, Tid = 20 });
        await context.SaveChangesAsync();
        var repository = new LudziesRepository(context);

        // People 1 and 2 are in group 10, and only person 1 has a phone. Person 3 has a phone too
        // but sits in group 20, so the group filter drops it.
        var withPhone = await repository.GetByContactType(PeopleContactType.ContactsWithPhoneNumber, 10).Select(x => x.Id).ToListAsync();
        // Sorting makes the comparison independent of the order the in-memory provider returns.
        var all = await repository.GetByContactType(PeopleContactType.AllContacts, 10).Select(x => x.Id).OrderBy(x => x).ToListAsync();

        Assert.Equal(new[] { 1 }, withPhone);
        Assert.Equal(new[] { 1, 2 }, all);
    }

    [Fact]
    public async Task CouncilAddressIsAddedOnceAndThenChanged()
    {
        using var context = CreateContext();
        var repository = new RadyIpRepository(context);

        // Update is called twice for council 5. The second call must change the existing row,
        // leaving one row with the later address.
        repository.Update(5, "10.0.0.1");
        repository.Update(5, "10.0.0.2");

        var rows = await context.RadyIps.ToListAsync();
        Assert.Equal("10.0.0.2", Assert.Single(rows).Ip);
    }
}
