using Microsoft.AspNetCore.Http;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.DependencyInjection;
using ralrero.common.Exceptions;
using ralrero.data.DataAccess;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.AuthDTO;
using ralrero.data.DTOs.GroupDTO;
using ralrero.data.DTOs.UserDTO;
using ralrero.data.Models;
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

    /// <summary>A request scope with the host and scheme that links in e-mails are built from.</summary>
    public static IServiceScope WebRequest(HostFixture host)
    {
        var scope = host.Request();
        var request = scope.ServiceProvider.GetRequiredService<IHttpContextAccessor>().HttpContext!.Request;
        request.Scheme = "http";
        request.Host = new HostString("127.0.0.1:5100");
        return scope;
    }

    /// <summary>A contact of the first council with a login account that the admin gives the management right.</summary>
    public static async Task<(int Lid, string Login)> NewAccount(HostFixture host, string email, string password)
    {
        var (_, admin) = await host.SignIn("admin", "admin1234");
        var lid = await NewContact(host, Unique("Konto"), email, 1);
        var login = Unique("konto");
        using var scope = host.Request();
        var users = scope.ServiceProvider.GetRequiredService<IUserService>();
        var uid = await users.AddOrEditUserLoginData(lid, new UserToEditDTO { Lid = lid, FirstName = "Test", LastName = "Konto", Login = login, Password = password, Password2 = password }, admin);
        var rights = (await users.GetUseeToEdit(lid, admin)).Permission!;
        rights.Single(permission => permission.Id == 1).Value = true;
        await users.AddOrEditUserPermission(uid, rights, admin);
        return (lid, login);
    }

    /// <summary>One call of UserService in a request of its own.</summary>
    public static async Task<T> Users<T>(HostFixture host, Func<IUserService, Task<T>> job)
    {
        using var scope = WebRequest(host);
        return await job(scope.ServiceProvider.GetRequiredService<IUserService>());
    }

    public static Task Users(HostFixture host, Func<IUserService, Task> job) => Users(host, async users => { await job(users); return 0; });

    /// <summary>The newest outbox e-mail to the address, and the code that ends the link in it.</summary>
    public static (EmailTemp Mail, string Code) LastMail(HostFixture host, string email)
    {
        using var scope = host.Request();
        var mail = scope.ServiceProvider.GetRequiredService<ralreroContext>().EmailTemp.AsNoTracking()
            .Where(mail => mail.Email == email).OrderByDescending(mail => mail.Id).First();
        return (mail, mail.Body.Split('/').Last().Split(' ', '.')[0]);
    }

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

    [Fact]
    public async Task Own_profile_email_confirmation_password_pin_and_settings_are_changed()
    {
        var email = Unique("wlasne") + "@ralrero.local";
        var (lid, login) = await NewAccount(_host, email, "haslo1234");
        var (_, user) = await _host.SignIn(login, "haslo1234");

        var changed = Unique("nowy") + "@ralrero.local";
        var profile = await Users(_host, users => users.UpdateUserPersonalInfo(new UserPersonalDataDTO { FirstName = "Teresa", LastName = "Własna", Email = changed, Telephone = "600 100 200", PostalCode = "00-950", City = "Przykładowo" }, user));
        Assert.Equal((lid, "Teresa", changed, "00-950"), (profile.Lid, profile.FirstName, profile.Email, profile.PostalCode));
        var (mail, code) = LastMail(_host, changed);
        Assert.Contains("http://127.0.0.1:5100/user/email-confirm/" + code, mail.Body);
        await Users(_host, users => users.ConfirmUserEmail(code, user));
        await Assert.ThrowsAsync<InvalidOperationException>(() => Users(_host, users => users.SendEmalConfirmationMessage(user)));

        await Assert.ThrowsAsync<InvalidOperationException>(() => Users(_host, users => users.ChangeOwnPassowrd(new ChangeOwnPasswordDTO { OldPassword = "zlehaslo1", NewPassword = "nowe12345", ConfirmNewPassword = "nowe12345" }, user)));
        Assert.True(await Users(_host, users => users.ChangeOwnPassowrd(new ChangeOwnPasswordDTO { OldPassword = "haslo1234", NewPassword = "nowe12345", ConfirmNewPassword = "nowe12345" }, user)));
        Assert.StartsWith("Zmiana hasła", LastMail(_host, changed).Mail.Subject);
        Assert.True(await Users(_host, users => users.ChangeOwnPin(new UserChangePinDTO { Password = "nowe12345", Pin = "4321", ConfirmPin = "4321" }, user)));

        var settings = await Users(_host, users => users.UpdateUserAccountSettings(new UserSettingsDataDTO { AutolockEnable = true, AutolockInterval = 300 }, user));
        Assert.Equal((true, 300), (settings.AutolockEnable, settings.AutolockInterval));
        Assert.Equal(300, (await Users(_host, users => users.GetUserAccountSettings(lid))).AutolockInterval);

        var (_, again) = await _host.SignIn(login, "nowe12345");
        using var scope = _host.Request();
        Assert.True(await scope.ServiceProvider.GetRequiredService<IAuthService>().UnlockApplication("4321", again));
    }

    [Fact]
    public async Task Forgotten_password_is_reset_through_the_link_in_the_mail()
    {
        var email = Unique("zapomniane") + "@ralrero.local";
        var (_, login) = await NewAccount(_host, email, "haslo1234");
        var (_, user) = await _host.SignIn(login, "haslo1234");
        var forgot = new UserForgotPasswordDTO { Email = email, CaptchaToken = "token" };

        // Adres niepotwierdzony: bez wiadomości z linkiem.
        await Users(_host, users => users.UserForgotPassword(forgot));
        Assert.Throws<InvalidOperationException>(() => LastMail(_host, email));
        await Users(_host, users => users.SendEmalConfirmationMessage(user));
        await Users(_host, users => users.ConfirmUserEmail(LastMail(_host, email).Code, user));

        await Users(_host, users => users.UserForgotPassword(forgot));
        var (mail, code) = LastMail(_host, email);
        Assert.Contains("/user/reset-password/" + code, mail.Body);
        await Users(_host, users => users.ValidateResetPaswwordToken(code));
        await Assert.ThrowsAsync<InvalidDataException>(() => Users(_host, users => users.ResetUserPassword(new UserResetPasswordDTO { Token = code, Password = "krotkie1", PasswordConfirm = "krotkie1", ReCaptchToken = "token" })));
        await Assert.ThrowsAsync<InvalidOperationException>(() => Users(_host, users => users.ResetUserPassword(new UserResetPasswordDTO { Token = code, Password = "zresetowane12", PasswordConfirm = "zresetowane12", ReCaptchToken = "" })));
        await Users(_host, users => users.ResetUserPassword(new UserResetPasswordDTO { Token = code, Password = "zresetowane12", PasswordConfirm = "zresetowane12", ReCaptchToken = "token" }));
        await Assert.ThrowsAsync<NotFoundException>(() => Users(_host, users => users.ValidateResetPaswwordToken(code)));

        var (response, _) = await _host.SignIn(login, "zresetowane12");
        Assert.False(string.IsNullOrEmpty(response.access_token));
    }
}
