/*
 * Checks that GetAllPermissionsForUser and PrepareUserPermissions round-trip a user's permission
 * flags. The service is built with null dependencies, so only methods that leave those
 * dependencies unused can be tested this way.
 */
using Microsoft.Extensions.Logging.Abstractions;
using ralrero.data.Models;
using ralrero.data.Services;

namespace ralrero.data.Tests;

public class PermissionsServiceTests
{
    private static PermissionsService CreateService() => new(null!, null!, null!, NullLogger<PermissionsService>.Instance);

    [Fact]
    public void PermissionsReadFromAUserWriteBackTheSameFlags()
    {
        var service = CreateService();
        var source = new Uzytkownicy { Aktywny = true, Zarzadzanie = true, Eksport = true, Dyskusja = false };

        var copy = service.PrepareUserPermissions(new Uzytkownicy(), service.GetAllPermissionsForUser(source));

        Assert.Equal((true, true, true, false), (copy.Aktywny, copy.Zarzadzanie, copy.Eksport, copy.Dyskusja));
    }

    [Fact]
    public void AMissingEntryClearsItsFlag()
    {
        var service = CreateService();
        var user = new Uzytkownicy { Aktywny = true, Import = true };

        // Removes the import entry by its display name. Import is then cleared while Aktywny,
        // still listed, stays set, so an absent entry means false rather than unchanged.
        service.PrepareUserPermissions(user, service.GetAllPermissionsForUser(user).Where(permission => permission.Name != "Importowanie załączników"));

        Assert.Equal((true, false), (user.Aktywny, user.Import));
    }
}
