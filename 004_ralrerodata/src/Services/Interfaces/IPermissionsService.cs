/*
 * Declares a synchronous permission catalogue for Uzytkownicy records. GetAllPermissions lists
 * permissions without any user. GetAllPermissionsForUser lists them for one user. A run of
 * single-permission getters each return one PermissionsToUpdateDTO for a user.
 * PrepareUserPermissions combines a user with a sequence of those DTOs and returns a Uzytkownicy.
 */
using ralrero.data.DTOs.CommonDTO;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.GroupDTO;
using ralrero.data.Enums;
using ralrero.data.Models;
using System.Collections;
using System.Collections.Generic;

namespace ralrero.data.Services.Interfaces
{
    public interface IPermissionsService
    {
        IEnumerable<PermissionsToUpdateDTO> GetAllPermissions();
        IEnumerable<PermissionsToUpdateDTO> GetAllPermissionsForUser(Uzytkownicy user);
        PermissionsToUpdateDTO GetActiveAccountPermission(Uzytkownicy user);
        PermissionsToUpdateDTO GetAdministrativePermission(Uzytkownicy user);
        PermissionsToUpdateDTO GetGrantPermissionPermission(Uzytkownicy user);
        PermissionsToUpdateDTO GetContactViewerPermission(Uzytkownicy user);
        PermissionsToUpdateDTO GetContactManagePermission(Uzytkownicy user);
        PermissionsToUpdateDTO GetAttachmentsExportPermission(Uzytkownicy user);
        PermissionsToUpdateDTO GetAttachmentsImportPermission(Uzytkownicy user);
        PermissionsToUpdateDTO GetDiscussAccessPermission(Uzytkownicy user);
        PermissionsToUpdateDTO GetDiscussManagePermission(Uzytkownicy userv);
        PermissionsToUpdateDTO GetInformantManagePermission(Uzytkownicy user);
        PermissionsToUpdateDTO GetInterpellationSendPermission(Uzytkownicy user);
        PermissionsToUpdateDTO GetInterpellationManagePermission(Uzytkownicy user);
        PermissionsToUpdateDTO GetSMSAuthorizePermission(Uzytkownicy user);
        /// <summary>
        /// It consumes the same PermissionsToUpdateDTO type that the getters above return, so their
        /// output can be collected and passed back in together with the user.
        /// </summary>
        Uzytkownicy PrepareUserPermissions(Uzytkownicy user, IEnumerable<PermissionsToUpdateDTO> permissions);
    }
}
