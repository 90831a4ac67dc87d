/*
 * A named permission for a user, with a Value that is null, true or false.
 */
namespace ralrero.data.DTOs.GroupDTO
{
    public class PermissionsToUpdateDTO
    {
        public int Id { get; set; }
        public string? Name { get; set; }
        public int UserId { get; set; }
        public bool? Value { get; set; }
    }
}
