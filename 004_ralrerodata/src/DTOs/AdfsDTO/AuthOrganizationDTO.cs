/*
 * Carries a Kid and Rid pair as plain integer properties.
 */
namespace ralrero.data.DTOs.AdfsDTO
{
    public class AuthOrganizationDTO
    {
        public int Kid { get; set; }
        public int Rid { get; set; }
    }
}
