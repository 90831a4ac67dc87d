/*
 * Bundles a user edit with two nullable lists of permission changes, one in Permission and one in
 * GroupsPermission.
 */
using ralrero.data.DTOs.GroupDTO;

namespace ralrero.data.DTOs.GlobalDTO
{
    public class ComplexUserTOUpdate
    {
        public UserToEditDTO? User { get; set; }
        public List<PermissionsToUpdateDTO>? Permission { get; set; }
        public List<PermissionsToUpdateDTO>? GroupsPermission { get; set; }
    }
}
