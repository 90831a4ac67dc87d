/*
 * A person's Lid with name and surname.
 */
namespace ralrero.data.DTOs.InterpellationDTO
{
    public class InterpellationUserDTO
    {
        public int Lid { get; set; }
        public string? Name { get; set; }
        public string? Surname { get; set; }
    }
}
