namespace ralrero.data.DTOs.AdfsDTO
{
    public class AuthOrganizationDTO
    {

    }
}
