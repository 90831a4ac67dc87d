/*
 * A user's id, name, role, last login date, Ip and UserAgent, ValidTo, and the ModuleDTO and
 * PrivilegesDTO sets; every field but Id may be null.
 */
using ralrero.data.DTOs.AuthDTO;

namespace ralrero.data.DTOs.GlobalDTO
{
    public class UserDTO
    {
        public int Id { get; set; }
        public string? Ip { get; set; }
        public int? Kid { get; set; }
        public DateTime? LastLoginDate { get; set; }
        public int? Lid { get; set; }
        /// <summary>
        /// Nullable, so null here is not the same as false.
        /// </summary>
        public bool? LoggedByAdfs { get; set; }
        public ModuleDTO? Modules { get; set; }
        public string? Name { get; set; }
        public PrivilegesDTO? Privileges { get; set; }
        public int? Rid { get; set; }
        public string? Role { get; set; }
        public string? UserAgent { get; set; }
        public DateTime? ValidTo { get; set; }
    }
}
