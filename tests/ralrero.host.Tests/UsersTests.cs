/*
 * Tests the user, account and contact services, and provides public static helpers for building
 * test data: contacts, accounts with a bought licence, request scopes with a fixed host, and
 * reading the outbox. The database outlives a run. That is why names and e-mails get random
 * suffixes, and why NewAccount first switches off accounts left by earlier runs before buying one
 * licence for the council. Each Users call opens its own WebRequest scope, so e-mail links start
 * with a known scheme and host, and LastMail cuts the code out of the end of the link. The tests
 * cover contact CRUD, the licence limit, own-profile and password changes, password reset, council
 * admin data, account warnings, temporary guests and bulk adds.
 */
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
        // The create call does not return an id. The id is the highest one among people with that
        // last name, which is why callers pass a unique last name. If the name repeats, the newest
        // person wins.
        return await scope.ServiceProvider.GetRequiredService<ralreroContext>().Ludzies
            .Where(person => person.Nazwisko == lastName).MaxAsync(person => person.Id);
    }

    /// <summary>
    /// Reads group ids straight from the person-to-group link table, untracked, so each call
    /// queries the current rows. An empty array means the person is in no group.
    /// </summary>
    private static int?[] Groups(IServiceScope scope, int person) => scope.ServiceProvider.GetRequiredService<ralreroContext>().LudzieWTypaches
        .AsNoTracking().Where(link => link.Lid == person).Select(link => link.Tid).ToArray();

    /// <summary>
    /// Adds the first 8 hex characters of a new GUID, for example "Kontakt" becomes "Kontakt" plus
    /// 8 characters.
    /// </summary>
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

    /// <summary>Licences that the test itself buys for (or gives back from) the pool of council rid.</summary>
    static async Task RaisePool(HostFixture host, int? rid, int licences)
    {
        using var scope = host.Request();
        // ExecuteUpdateAsync sends one UPDATE to the database without loading the council row. A
        // negative count gives licences back.
        await scope.ServiceProvider.GetRequiredService<ralreroContext>().RadyMiejskies.Where(council => council.Id == rid)
            .ExecuteUpdateAsync(setters => setters.SetProperty(council => council.Licencje, council => council.Licencje + licences));
    }

    /// <summary>A contact of the first council with a login account that the admin gives the management right.</summary>
    public static async Task<(int Lid, string Login)> NewAccount(HostFixture host, string email, string password)
    {
        var (_, admin) = await host.SignIn("admin", "admin1234");
        using (var cleanup = host.Request())
        {
            // Konta z wcześniejszych przebiegów na tej samej bazie zwalniają licencje rady.
            await cleanup.ServiceProvider.GetRequiredService<ralreroContext>().Uzytkownicies
                .Where(account => account.Rid == 1 && account.Aktywny == true && (account.Nazwisko == "Konto" || account.Nazwisko.StartsWith("Zbiorowy")))
                .ExecuteUpdateAsync(setters => setters.SetProperty(account => account.Aktywny, false));
        }
        // Rada nie ma wolnej licencji: test dokupuje jedną na nowe konto.
        await RaisePool(host, 1, 1);
        // The contact joins group 1 and gets the given e-mail, so mail-based tests can find its
        // messages.
        var lid = await NewContact(host, Unique("Konto"), email, 1);
        var login = Unique("konto");
        using var scope = host.Request();
        var users = scope.ServiceProvider.GetRequiredService<IUserService>();
        // Password and Password2 must carry the same value. The returned id is the new login
        // account, which the permission update below needs.
        var uid = await users.AddOrEditUserLoginData(lid, new UserToEditDTO { Lid = lid, FirstName = "Test", LastName = "Konto", Login = login, Password = password, Password2 = password }, admin);
        var rights = (await users.GetUseeToEdit(lid, admin)).Permission!;
        // Permissions are read back as the service lists them. Only the one with Id 1 is switched
        // on before they are saved.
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

    /// <summary>
    /// Wraps a job with no result so it can reuse the generic overload, returning a dummy 0.
    /// </summary>
    public static Task Users(HostFixture host, Func<IUserService, Task> job) => Users(host, async users => { await job(users); return 0; });

    /// <summary>The newest outbox e-mail to the address, and the code that ends the link in it.</summary>
    public static (EmailTemp Mail, string Code) LastMail(HostFixture host, string email)
    {
        using var scope = host.Request();
        var mail = scope.ServiceProvider.GetRequiredService<ralreroContext>().EmailTemp.AsNoTracking()
            .Where(mail => mail.Email == email).OrderByDescending(mail => mail.Id).First();
        // Takes the text after the last '/' and cuts it at the first space or dot. For example,
        // ".../email-confirm/ab12cd. Thanks" gives "ab12cd".
        return (mail, mail.Body.Split('/').Last().Split(' ', '.')[0]);
    }

    [Fact]
    public async Task Contact_is_created_read_updated_and_deleted()
    {
        var (_, user) = await _host.SignIn("admin", "admin1234");
        var lastName = Unique("Kontakt");
        // A contact with no e-mail, in group 1.
        var id = await NewContact(_host, lastName, null, 1);

        using var scope = _host.Request();
        var users = scope.ServiceProvider.GetRequiredService<IUserService>();
        // GetUserById takes the caller's Lid as its second argument. is_user is false because no
        // login account exists yet.
        var read = await users.GetUserById(id, user.Lid!.Value);
        Assert.Equal((lastName, false), (read.last_name, read.is_user));
        Assert.Equal(new int?[] { 1 }, Groups(scope, id));

        // The update sends only group 2. The link table then holds just 2, so groups are replaced.
        await users.UpdateContact(id, new PeopleFormDTO { first_name = "Zmieniony", last_name = lastName, group_ids = new List<int> { 2 } }, user);
        read = await users.GetUserById(id, user.Lid!.Value);
        Assert.Equal("Zmieniony", read.first_name);
        Assert.Equal(new int?[] { 2 }, Groups(scope, id));

        await users.DeleteContact(id);
        // After DeleteContact the contact can no longer be read, and the read throws
        // NotFoundException.
        await Assert.ThrowsAsync<NotFoundException>(() => users.GetUserById(id, user.Lid!.Value));
    }

    [Fact]
    public async Task Login_account_is_refused_past_the_council_licence_pool_until_an_account_is_switched_off()
    {
        // Rada Gminy Małe Przykładowo: 0 + 1 licencji na konto admin2; test dokupuje jedną na jedno nowe konto
        // i na końcu ją oddaje.
        var (_, admin) = await _host.SignIn("admin2", "admin21234");
        int group;
        using (var scope = _host.Request())
        {
            // Uses the first contact group of admin2's client, so both contacts belong to that
            // council.
            group = await scope.ServiceProvider.GetRequiredService<ralreroContext>().LudzieTypies
                .Where(type => type.Kid == admin.Kid).Select(type => type.Id).FirstAsync();
        }
        // Buys one licence, which the first account below uses up.
        await RaisePool(_host, admin.Rid, 1);
        var first = await NewContact(_host, Unique("Pierwszy"), null, group);
        var second = await NewContact(_host, Unique("Drugi"), null, group);
        UserToEditDTO Account(int lid) => new() { Lid = lid, FirstName = "Test", LastName = "Konto", Login = Unique("konto"), Password = "haslo1234", Password2 = "haslo1234" };

        using (var scope = _host.Request())
        {
            var users = scope.ServiceProvider.GetRequiredService<IUserService>();
            var firstAccount = await users.AddOrEditUserLoginData(first, Account(first), admin);
            // With the pool used up, the second account is refused with LicenceExceededException.
            var refused = await Assert.ThrowsAsync<LicenceExceededException>(() => users.AddOrEditUserLoginData(second, Account(second), admin));
            Assert.Equal(3, refused.AvailableLicence);

            // Konto wyłączone w uprawnieniach zwalnia licencję.
            var edit = await users.GetUseeToEdit(first, admin);
            Assert.Equal(firstAccount, edit.User!.Id);
            // Copies every right unchanged except the one with Id 0, which is set to false. That
            // change frees the first account's licence, and the second account then succeeds.
            var rights = edit.Permission!.Select(permission => new PermissionsToUpdateDTO { Id = permission.Id, Name = permission.Name, UserId = firstAccount, Value = permission.Id == 0 ? false : permission.Value }).ToList();
            await users.AddOrEditUserPermission(firstAccount, rights, admin);

            var secondAccount = await users.AddOrEditUserLoginData(second, Account(second), admin);
            Assert.True(secondAccount > firstAccount);
            // The same rights, Id 0 still false, are saved for the second account, so it holds no
            // licence either when the bought one is given back.
            rights.ForEach(permission => permission.UserId = secondAccount);
            await users.AddOrEditUserPermission(secondAccount, rights, admin);
        }
        // Gives the bought licence back, so the pool ends where it started.
        await RaisePool(_host, admin.Rid, -1);
    }

    [Fact]
    public async Task Own_profile_email_confirmation_password_pin_and_settings_are_changed()
    {
        // A unique address, so LastMail sees only this test's mails.
        var email = Unique("wlasne") + "@ralrero.local";
        var (lid, login) = await NewAccount(_host, email, "haslo1234");
        var (_, user) = await _host.SignIn(login, "haslo1234");

        var changed = Unique("nowy") + "@ralrero.local";
        // Changing the e-mail sends a confirmation mail to the new address, and the returned
        // profile already shows it.
        var profile = await Users(_host, users => users.UpdateUserPersonalInfo(new UserPersonalDataDTO { FirstName = "Teresa", LastName = "Własna", Email = changed, Telephone = "600 100 200", PostalCode = "00-950", City = "Przykładowo" }, user));
        Assert.Equal((lid, "Teresa", changed, "00-950"), (profile.Lid, profile.FirstName, profile.Email, profile.PostalCode));
        var (mail, code) = LastMail(_host, changed);
        Assert.Contains("http://127.0.0.1:5100/user/email-confirm/" + code, mail.Body);
        await Users(_host, users => users.ConfirmUserEmail(code, user));
        // Once the address is confirmed, asking for another confirmation mail throws
        // InvalidOperationException.
        await Assert.ThrowsAsync<InvalidOperationException>(() => Users(_host, users => users.SendEmalConfirmationMessage(user)));

        // A wrong old password throws InvalidOperationException. With the right one the change
        // returns true and a "Zmiana hasła" mail goes to the confirmed address.
        await Assert.ThrowsAsync<InvalidOperationException>(() => Users(_host, users => users.ChangeOwnPassowrd(new ChangeOwnPasswordDTO { OldPassword = "zlehaslo1", NewPassword = "nowe12345", ConfirmNewPassword = "nowe12345" }, user)));
        Assert.True(await Users(_host, users => users.ChangeOwnPassowrd(new ChangeOwnPasswordDTO { OldPassword = "haslo1234", NewPassword = "nowe12345", ConfirmNewPassword = "nowe12345" }, user)));
        Assert.StartsWith("Zmiana hasła", LastMail(_host, changed).Mail.Subject);
        // The PIN change is authorised with the password just set, not the original one.
        Assert.True(await Users(_host, users => users.ChangeOwnPin(new UserChangePinDTO { Password = "nowe12345", Pin = "4321", ConfirmPin = "4321" }, user)));

        var settings = await Users(_host, users => users.UpdateUserAccountSettings(new UserSettingsDataDTO { AutolockEnable = true, AutolockInterval = 300 }, user));
        Assert.Equal((true, 300), (settings.AutolockEnable, settings.AutolockInterval));
        // The settings are read back by Lid, independently of the user object that saved them.
        Assert.Equal(300, (await Users(_host, users => users.GetUserAccountSettings(lid))).AutolockInterval);

        Assert.Equal(8, (await Users(_host, users => users.GetUserCode(user))).Length);
        // The avatar is sent as a base64 data URL. Its decoded bytes must land in
        // media/users/<lid>.jpg, relative to the current directory.
        Assert.True(await _host.Call<IGroupsService, bool>(groups => groups.UpdateUserAvatar(new ImageDTO { Image = "data:image/jpeg;base64,/9j/2wBD" }, user)));
        Assert.Equal(Convert.FromBase64String("/9j/2wBD"), File.ReadAllBytes(Path.Combine("media", "users", lid + ".jpg")));

        // Signing in with the new password and unlocking with the new PIN proves both changes were
        // stored.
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
        // Confirms the address with the code taken from the confirmation mail, which makes the
        // reset request below send a link.
        await Users(_host, users => users.ConfirmUserEmail(LastMail(_host, email).Code, user));

        await Users(_host, users => users.UserForgotPassword(forgot));
        var (mail, code) = LastMail(_host, email);
        Assert.Contains("/user/reset-password/" + code, mail.Body);
        // The token from the reset link is valid before it is used.
        await Users(_host, users => users.ValidateResetPaswwordToken(code));
        // This password is refused with InvalidDataException and an empty captcha token with
        // InvalidOperationException. Only a call that passes both checks resets the password.
        await Assert.ThrowsAsync<InvalidDataException>(() => Users(_host, users => users.ResetUserPassword(new UserResetPasswordDTO { Token = code, Password = "krotkie1", PasswordConfirm = "krotkie1", ReCaptchToken = "token" })));
        await Assert.ThrowsAsync<InvalidOperationException>(() => Users(_host, users => users.ResetUserPassword(new UserResetPasswordDTO { Token = code, Password = "zresetowane12", PasswordConfirm = "zresetowane12", ReCaptchToken = "" })));
        await Users(_host, users => users.ResetUserPassword(new UserResetPasswordDTO { Token = code, Password = "zresetowane12", PasswordConfirm = "zresetowane12", ReCaptchToken = "token" }));
        // After a successful reset the same token is no longer found.
        await Assert.ThrowsAsync<NotFoundException>(() => Users(_host, users => users.ValidateResetPaswwordToken(code)));

        var (response, _) = await _host.SignIn(login, "zresetowane12");
        Assert.False(string.IsNullOrEmpty(response.access_token));
    }

    [Fact]
    public async Task Council_administrators_licences_invitation_texts_public_info_and_integration_users_are_read_and_saved()
    {
        var (_, admin) = await _host.SignIn("admin2", "admin21234");

        Assert.Contains(await Users(_host, users => users.GetClientAdministrators(admin)), administrator => administrator.Login == "admin2");
        Assert.Equal((0, 1), (await Users(_host, users => users.GetAvailableLicenses(admin)), await Users(_host, users => users.GetAvailableAdminLicenses(admin))));

        // A unique header, so the read-back proves this run's save rather than an earlier one.
        var header = Unique("Zaproszenie ");
        await Users(_host, users => users.SetAdminUserInvitationData(admin, header, "Z poważaniem"));
        Assert.Equal((header, "Z poważaniem"), await Users(_host, async users => { var data = await users.GetAdminUserInvitationData(admin); return (data.Header, data.Footer); }));

        var info = (await Users(_host, users => users.GetUserPublicInfo(admin.Lid!.Value, admin)))!;
        info.Club = "Klub Radnych Niezależnych";
        info.Constituency = Unique("Okręg ");
        info.Email = "biuro@male-przykladowo.example";
        // The public info is read, changed and saved whole. A later save with a malformed e-mail
        // is refused by FluentValidation.
        await Users(_host, users => users.AddOrUpdateUserPublicInfo(admin.Lid!.Value, info, admin));
        Assert.Equal(info.Constituency, (await Users(_host, users => users.GetUserPublicInfo(admin.Lid!.Value, admin)))!.Constituency);
        info.Email = "to nie jest adres";
        await Assert.ThrowsAsync<FluentValidation.ValidationException>(() => Users(_host, users => users.AddOrUpdateUserPublicInfo(admin.Lid!.Value, info, admin)));

        // GetIntegrationUser is synchronous, so its result is wrapped in Task.FromResult to fit
        // the Users helper. Exactly one integration user is expected, with values from the seeded
        // data.
        var integration = Assert.Single(await Users(_host, users => Task.FromResult(users.GetIntegrationUser(admin).ToList())));
        Assert.Equal((admin.Lid!.Value, (int?)admin.Id, "04A1B2C3", (int?)7), (integration.PersonId, integration.UserId, integration.NfcCode, integration.Microphone!.Id));
    }

    [Fact]
    public async Task Account_warnings_reminders_and_mail_settings_follow_the_account()
    {
        var (lid, login) = await NewAccount(_host, Unique("ostrzezenia") + "@ralrero.local", "haslo1234");
        var (_, user) = await _host.SignIn(login, "haslo1234");
        using (var scope = _host.Request())
        {
            var context = scope.ServiceProvider.GetRequiredService<ralreroContext>();
            (await context.Uzytkownicies.SingleAsync(account => account.Id == user.Id)).LpassReset = DateTime.Now.AddDays(-200);
            await context.SaveChangesAsync();
        }
        async Task<List<UserAccountErrorType?>> Warnings()
        {
            using var scope = _host.Request();
            return (await scope.ServiceProvider.GetRequiredService<IAccountService>().GetAccountErrors(lid, user.Id)).Select(error => error.ErrorType).ToList();
        }

        // Both warnings come back in this order. RemindChangePasswordLater then removes only
        // OldPassword, and the unconfirmed e-mail warning remains.
        Assert.Equal(new UserAccountErrorType?[] { UserAccountErrorType.NoEmailConfirmed, UserAccountErrorType.OldPassword }, await Warnings());
        await Users(_host, users => users.RemindChangePasswordLater(user));
        Assert.Equal(new UserAccountErrorType?[] { UserAccountErrorType.NoEmailConfirmed }, await Warnings());

        Task<T> Settings<T>(Func<IUserSettingsService, Task<T>> job) => _host.Call(job);
        // Reads back only the reply-to address and the sender name, using the account's Kid and
        // user id.
        async Task<(string?, string?)> Read() => await Settings(async settings => { var read = await settings.GetUserSettings(user.Kid!.Value, user.Id); return (read.UserReplyToEmail, read.UserEmailSenderName); });

        // A malformed reply-to address makes the e-mail settings update throw NotFoundException.
        await Assert.ThrowsAsync<NotFoundException>(() => Settings(async settings => { await settings.UpdateUserAccountEmailSettings(new UserEmailAccountSettingsDTO { UserReplyToEmail = "zły adres", UserEmailSenderName = "Biuro" }, user); return 0; }));
        await Settings(async settings => { await settings.UpdateUserAccountEmailSettings(new UserEmailAccountSettingsDTO { UserReplyToEmail = "biuro@ralrero.local", UserEmailSenderName = "Biuro Rady" }, user); return 0; });
        Assert.Equal(("biuro@ralrero.local", "Biuro Rady"), await Read());
        // SaveAllUserSettings returns the saved values, and a fresh read must show the same pair.
        var saved = await Settings(settings => settings.SaveAllUserSettings(new UserSettingsDTO { UserReplyToEmail = "sekretariat@ralrero.local", UserEmailSenderName = "Sekretariat" }, user));
        Assert.Equal(("sekretariat@ralrero.local", "Sekretariat"), (saved.UserReplyToEmail, saved.UserEmailSenderName));
        Assert.Equal(("sekretariat@ralrero.local", "Sekretariat"), await Read());
    }

    [Fact]
    public async Task Temporary_guest_joins_the_guest_group_and_is_removed()
    {
        var lastName = Unique("Gość");
        using (var scope = _host.Request())
        {
            // The first argument holds the first and last name in one string. The service splits
            // it, as the read-back shows, and also takes a role text and the client id 1.
            await scope.ServiceProvider.GetRequiredService<IUserService>().AddTemporaryUser("Halina " + lastName, "Prezes spółki miejskiej", 1);
        }
        using (var scope = _host.Request())
        {
            var context = scope.ServiceProvider.GetRequiredService<ralreroContext>();
            // Read in a new scope, so the context sees what the previous request saved.
            var guest = await context.Ludzies.AsNoTracking().SingleAsync(person => person.Nazwisko == lastName);
            Assert.Equal(("Halina", "Prezes spółki miejskiej", true), (guest.Imie, guest.Nazwa, guest.Utemp));
            // The guest must belong to a group of client 1 marked Gtemp.
            Assert.True(await context.LudzieTypies.AnyAsync(group => group.Gtemp && group.Kid == 1 && Groups(scope, guest.Id).Contains(group.Id)));

            // Removing the temporary user leaves them in no group at all.
            await scope.ServiceProvider.GetRequiredService<IUserService>().RemoveRemporaryUser(guest.Id, 1);
            Assert.Empty(Groups(scope, guest.Id));
        }
    }

    [Fact]
    public async Task Several_persons_are_added_at_once_and_a_group_is_blocked_for_an_account()
    {
        var (_, admin) = await _host.SignIn("admin", "admin1234");
        // The "Zbiorowy" prefix matches NewAccount's cleanup, so the account created here is
        // switched off before later runs buy licences.
        var withAccount = Unique("Zbiorowy");
        var email = withAccount.ToLower() + "@ralrero.local";
        var persons = new List<AddMultiplePersonsDTO>
        {
            new() { Name = "Adam", Surname = withAccount, Email = email, Phonenumber = "600-100-200", Groups = new List<int> { 1, 2 }, IsUser = true },
            new() { Name = "Beata", Surname = Unique("Zbiorowa"), Groups = new List<int> { 2 }, IsUser = false }
        };

        // Adding a person marked as a user without an e-mail throws NotFoundException.
        await Assert.ThrowsAsync<NotFoundException>(() => Users(_host, users => users.AddMultiplePersons(new List<AddMultiplePersonsDTO> { new() { Name = "Bez", Surname = "Adresu", Groups = new List<int> { 1 }, IsUser = true } }, admin)));
        await Users(_host, users => users.AddMultiplePersons(persons, admin));
        // A lower-case first name still finds the person added with an account. The person added
        // without one is not returned.
        var found = Assert.Single(await Users(_host, users => users.CheckContactExist(new PeopleFormDTO { first_name = "adam", last_name = withAccount }, admin)));
        Assert.Empty(await Users(_host, users => users.CheckContactExist(new PeopleFormDTO { first_name = "Beata", last_name = persons[1].Surname }, admin)));

        var (lid, _) = await NewAccount(_host, Unique("grupy") + "@ralrero.local", "haslo1234");
        // Group rights are saved per id; the read-back shows group 1 allowed and group 2 blocked.
        await Users(_host, users => users.AddOrEditUserGroupsPermission(lid, new List<PermissionsToUpdateDTO> { new() { Id = 2, Value = false }, new() { Id = 1, Value = true } }, admin));
        var groups = (await Users(_host, users => users.GetUseeToEdit(lid, admin))).GroupsPermission!;
        Assert.Equal((true, false), (groups.Single(group => group.Id == 1).Value, groups.Single(group => group.Id == 2).Value));
        using var scope = _host.Request();
        // The phone number is stored without dashes: "600-100-200" becomes "600100200".
        Assert.Equal("600100200", (await scope.ServiceProvider.GetRequiredService<ralreroContext>().Ludzies.SingleAsync(person => person.Id == found.id)).Telefon);
    }
}
