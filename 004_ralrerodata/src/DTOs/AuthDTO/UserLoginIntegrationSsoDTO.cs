namespace ralrero.data.DTOs.AuthDTO
{
    public class UserLoginIntegrationSsoDTO
    {

    }
}
