/*
 * Bundles the input for a new cadence: session groups, group ids with contacts, administrators, a
 * Transmision flag, session templates and the new users, each described by NewCadenceUsersDTO.
 */
using ralrero.data.DTOs.UserDTO;

namespace ralrero.data.DTOs.NewCadenceDTO
{
    public class CreateNewCadenceDTO
    {
        public List<AvailableGroupsDTO> SessionGroups { get; set; }
        public List<int> GroupsWithContacts { get; set; }
        public List<AdministratorDTO> Administrators { get; set; }
        public bool Transmision { get; set; }
        public List<GlobalDTO.SessionDTO> Templates { get; set; }
        public List<NewCadenceUsersDTO> NewUsers { get; set; }
    }

    public class NewCadenceUsersDTO
    {
        public string? Login { get; set; }
        public string? Name { get; set; }
        public string? Surname { get; set; }
        public string? Phonenumber { get; set; }
        /// <summary>
        /// Email is the only non-nullable string among a new user's fields; the others may be null.
        /// </summary>
        public string Email { get; set; }
    }
}
