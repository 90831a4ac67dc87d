using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.DependencyInjection;
using ralrero.common.Exceptions;
using ralrero.data.DataAccess;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.GroupDTO;
using ralrero.data.Services.Interfaces;

namespace ralrero.host.Tests;

public class UsersTests : IClassFixture<HostFixture>
{
    private readonly HostFixture _host;

    public UsersTests(HostFixture host) => _host = host;

    /// <summary>A contact added through UserService.CreateContact; its id read back from the database.</summary>
    public static async Task<int> NewContact(HostFixture host, string lastName, string? email, params int[] groups)
    {
        using var scope = host.Request();
        await scope.ServiceProvider.GetRequiredService<IUserService>().CreateContact(new PeopleFormDTO
        {
            first_name = "Test",
            last_name = lastName,
            email = email,
            group_ids = groups.ToList()
        });
        return await scope.ServiceProvider.GetRequiredService<ralreroContext>().Ludzies
            .Where(person => person.Nazwisko == lastName).MaxAsync(person => person.Id);
    }

    private static int?[] Groups(IServiceScope scope, int person) => scope.ServiceProvider.GetRequiredService<ralreroContext>().LudzieWTypaches
        .AsNoTracking().Where(link => link.Lid == person).Select(link => link.Tid).ToArray();

    public static string Unique(string prefix) => prefix + Guid.NewGuid().ToString("N")[..8];

    [Fact]
    public async Task Contact_is_created_read_updated_and_deleted()
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        var lastName = Unique("Kontakt");
        var id = await NewContact(_host, lastName, null, 1);

        using var scope = _host.Request();
        var users = scope.ServiceProvider.GetRequiredService<IUserService>();
        var read = await users.GetUserById(id, user.Lid!.Value);
        Assert.Equal((lastName, false), (read.last_name, read.is_user));
        Assert.Equal(new int?[] { 1 }, Groups(scope, id));

        await users.UpdateContact(id, new PeopleFormDTO { first_name = "Zmieniony", last_name = lastName, group_ids = new List<int> { 2 } }, user);
        read = await users.GetUserById(id, user.Lid!.Value);
        Assert.Equal("Zmieniony", read.first_name);
        Assert.Equal(new int?[] { 2 }, Groups(scope, id));

        await users.DeleteContact(id);
        await Assert.ThrowsAsync<NotFoundException>(() => users.GetUserById(id, user.Lid!.Value));
    }

    [Fact]
    public async Task Login_account_is_refused_past_the_council_licence_pool_until_an_account_is_switched_off()
    {
        // Rada Gminy Małe Przykładowo: 1 + 0 licencji, konto admin2. Liczba kont jest brana przed dodaniem.
        var (_, admin) = await _host.SignIn("admin2", "admin21234");
        int group;
        using (var scope = _host.Request())
        {
            group = await scope.ServiceProvider.GetRequiredService<ralreroContext>().LudzieTypies
                .Where(type => type.Kid == admin.Kid).Select(type => type.Id).FirstAsync();
        }
        var first = await NewContact(_host, Unique("Pierwszy"), null, group);
        var second = await NewContact(_host, Unique("Drugi"), null, group);
        UserToEditDTO Account(int lid) => new() { Lid = lid, FirstName = "Test", LastName = "Konto", Login = Unique("konto"), Password = "haslo1234", Password2 = "haslo1234" };

        using (var scope = _host.Request())
        {
            var users = scope.ServiceProvider.GetRequiredService<IUserService>();
            var firstAccount = await users.AddOrEditUserLoginData(first, Account(first), admin);
            var refused = await Assert.ThrowsAsync<LicenceExceededException>(() => users.AddOrEditUserLoginData(second, Account(second), admin));
            Assert.Equal(2, refused.AvailableLicence);

            // Konto wyłączone w uprawnieniach zwalnia licencję.
            var edit = await users.GetUseeToEdit(first, admin);
            Assert.Equal(firstAccount, edit.User!.Id);
            var rights = edit.Permission!.Select(permission => new PermissionsToUpdateDTO { Id = permission.Id, Name = permission.Name, UserId = firstAccount, Value = permission.Id == 0 ? false : permission.Value }).ToList();
            await users.AddOrEditUserPermission(firstAccount, rights, admin);

            var secondAccount = await users.AddOrEditUserLoginData(second, Account(second), admin);
            Assert.True(secondAccount > firstAccount);
            rights.ForEach(permission => permission.UserId = secondAccount);
            await users.AddOrEditUserPermission(secondAccount, rights, admin);
        }
    }
}
